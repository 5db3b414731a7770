/*
 * Each frame in the "Menu" scene, Tick finds the menu's text section, builds one extra entry and
 * two extra pages once by cloning its "Online" item, then runs input and spring animations for
 * whichever page is current. Show is the only page switch: it toggles the three roots, resets the
 * typed code, restores focus and restarts the entrance. On the join page, letters and digits
 * collect in typed, which is cleaned and capped at eight characters. OnConnect passes a valid code
 * and the native "Local" button to Session. All state is static and is reset whenever the section
 * has to be looked up again.
 */
using System.Collections.Generic;
using Il2CppTMPro;
using MelonLoader;
using UnityEngine;
using UnityEngine.EventSystems;
using UnityEngine.InputSystem;
using UnityEngine.SceneManagement;
using UnityEngine.UI;

namespace WelveDor;

// Injects a "WelveDor" option into the game's own Main Menu and drives a little join-code
// panel, where a code is typed in or pasted with Ctrl+V.
internal static class MainMenu
{
    private const string SectionPath = "Managers/Menu/Main Menu/Canvas/Main Menu/TextSection";

    private static GameObject section;
    private static GameObject template;
    private static GameObject pcHome;
    private static GameObject pcJoin;
    /// <summary>
    /// One of section, pcHome or pcJoin once the section is found, null before that.
    /// </summary>
    private static GameObject current;

    private static TMP_Text codeLabel;
    private static TMP_Text hintLabel;
    private static string typed = "";
    private static float caretTimer;
    /// <summary>
    /// Holds last frame's visibility, so the entrance plays only on a hidden-to-visible change.
    /// </summary>
    private static bool wasVisible;

    /// <summary>
    /// Per-row animation state. Scale and Vel form a damped spring, Hover and Enter run from 0 to
    /// 1, Delay counts down before the row appears, Punch is a press squash that decays to 0, and
    /// Seed offsets the sine phases so rows don't wobble in step.
    /// </summary>
    private class Anim
    {
        public Button Button;
        public RectTransform Rt;
        public TMP_Text Text;

        public float Scale = 1f;
        public float Vel;
        public float Hover;
        public float Enter = 1f;
        public float Delay;
        public float Punch;
        public float Seed;
    }

    private static readonly List<Anim> anims = new();

    public static bool InWelveDor => current != null && current != section;

    public static void Tick()
    {
        // Dropping section outside the menu forces a fresh lookup and full rebuild on the next
        // visit.
        if (SceneManager.GetActiveScene().name != "Menu") { section = null; return; }

        if (section == null)
        {
            section = Util.FindAny(SectionPath);
            if (section == null) return;
            // Nulling pcHome makes the check below call Build again for this section.
            pcJoin = null;
            pcHome = null;
            current = section;
            anims.Clear();
        }

        // Build fails until the font and the "Online" item both exist, so it is retried every
        // frame until it succeeds.
        if (pcHome == null && !Build()) return;

        // If the menu canvas gets switched off while one of our pages is up, go back
        // to the main list.
        if (InWelveDor && !section.transform.parent.gameObject.activeInHierarchy)
        {
            Show(section);
        }

        bool visible = current != null && current.activeInHierarchy;
        if (visible && !wasVisible) PlayEntrance();
        wasVisible = visible;

        if (!visible) return;

        if (InWelveDor)
        {
            WelveDorInput();
        }

        Animate();
    }

    private static bool Build()
    {
        // The canvas is restyled before cloning, so every clone already carries the new font.
        if (MenuFont.Font == null) return false;
        MenuFont.Apply(section.transform.parent.gameObject);

        Transform online = section.transform.Find("Online");
        if (online == null) return false;
        template = online.gameObject;

        // The new entry sits just after "Online". Navigate runs after the insert so the entry
        // joins the section's wrap-around chain.
        MakeButton(section.transform, "WelveDor", () => Show(pcHome))
            .transform.SetSiblingIndex(online.GetSiblingIndex() + 1);
        Navigate(section);

        pcHome = MakePage("WelveDor Home");
        MakeButton(pcHome.transform, "Host", OnHost);
        MakeButton(pcHome.transform, "Join", () => Show(pcJoin));
        MakeButton(pcHome.transform, "Back", () => Show(section));
        hintLabel = MakeLabel(pcHome.transform, Session.StatusLine(), 0.5f);
        Navigate(pcHome);

        pcJoin = MakePage("WelveDor Join");
        MakeLabel(pcJoin.transform, "Enter code", 0.6f);
        codeLabel = MakeLabel(pcJoin.transform, "", 1.25f);
        codeLabel.color = Color.white;
        codeLabel.characterSpacing = 14f;
        MakeButton(pcJoin.transform, "Connect", OnConnect);
        MakeButton(pcJoin.transform, "Back", () => Show(pcHome));
        Navigate(pcJoin);

        MelonLogger.Msg("WelveDor added to main menu.");
        return true;
    }

    // ---------- building ----------

    private static GameObject MakePage(string name)
    {
        // Cloning the section gives the page the same parent and layout components. Children are
        // removed back to front because each removal shifts later indices. DestroyImmediate
        // empties the page at once, so later childCount loops see only the rows added afterwards.
        GameObject page = Object.Instantiate(section, section.transform.parent);
        page.name = name;
        for (int i = page.transform.childCount - 1; i >= 0; i--)
            Object.DestroyImmediate(page.transform.GetChild(i).gameObject);
        page.SetActive(false);
        return page;
    }

    private static GameObject Clone(Transform parent, string name, string text)
    {
        GameObject go = Object.Instantiate(template, parent);
        go.name = name;
        go.SetActive(true);

        // Strips three component types, matched by IL2CPP type name, from the clone.
        // LocalizeStringEvent would otherwise overwrite the text set below.
        foreach (var c in go.GetComponents<Component>())
        {
            if (c == null) continue;

            string cls = c.GetIl2CppType().Name;

            if (cls == "LocalizeStringEvent" || cls == "DisabledIfPlatform" || cls == "MainUserInteractOnly")
                Object.DestroyImmediate(c);
        }

        go.transform.localScale = Vector3.one;
        go.GetComponent<TMP_Text>().text = text;
        return go;
    }

    private static GameObject MakeButton(Transform parent, string text, System.Action onClick)
    {
        GameObject go = Clone(parent, text, text);
        Button button = go.GetComponent<Button>();
        // A fresh event replaces the one copied from the template, so only onClick fires.
        button.onClick = new Button.ButtonClickedEvent();
        button.onClick.AddListener(onClick);
        return go;
    }

    private static TMP_Text MakeLabel(Transform parent, string text, float sizeMul = 1f)
    {
        GameObject go = Clone(parent, "Label", text);

        foreach (var c in go.GetComponents<Component>())
        {
            if (c == null) continue;

            string cls = c.GetIl2CppType().Name;

            if (cls == "ButtonNavHandler" || cls == "UIButtonSFX")
                Object.DestroyImmediate(c);
        }
        // Without a Button, a label is skipped by Navigate, by the focus choice in Show and by
        // HoveredButton.
        Object.DestroyImmediate(go.GetComponent<Button>());

        var tmp = go.GetComponent<TMP_Text>();
        // Scales the template's size, for example 1.25 for the code field and 0.6 for the "Enter
        // code" caption.
        tmp.fontSize *= sizeMul;
        tmp.raycastTarget = false;
        return tmp;
    }

    // Wire up/down explicitly so the stick and arrow keys cycle through the page's
    // buttons, wrapping at the ends.
    private static void Navigate(GameObject page)
    {
        var buttons = new List<Button>();
        for (int i = 0; i < page.transform.childCount; i++)
        {
            var b = page.transform.GetChild(i).GetComponent<Button>();
            // Only active children with a Button join the cycle. With three buttons, up from index
            // 0 is (0-1+3)%3 = 2 and down from index 2 is 0. An empty list leaves nothing wired.
            if (b != null && b.gameObject.activeSelf) buttons.Add(b);
        }
        for (int i = 0; i < buttons.Count; i++)
        {
            buttons[i].navigation = new Navigation
            {
                mode = Navigation.Mode.Explicit,
                selectOnUp = buttons[(i - 1 + buttons.Count) % buttons.Count],
                selectOnDown = buttons[(i + 1) % buttons.Count],
            };
        }
    }

    // ---------- page switching ----------

    private static void Show(GameObject page)
    {
        GameObject previous = current;

        // Exactly one root stays active, and current must match it for InWelveDor and the input
        // code.
        section.SetActive(page == section);
        pcHome.SetActive(page == pcHome);
        pcJoin.SetActive(page == pcJoin);
        current = page;

        if (page == pcJoin)
        {
            typed = "";
            RefreshCode();
        }
        if (page == pcHome)
        {
            hintLabel.text = Session.StatusLine();
        }

        GameObject select = null;
        // Returning to the main list puts focus back on the WelveDor entry rather than the first
        // item.
        if (page == section && previous != section)
        {
            select = section.transform.Find("WelveDor")?.gameObject;  // came back from one of ours
        }
        if (select == null)
        {
            // Falls back to the first active Button under the page, which is what the home and
            // join pages always use.
            select = page.GetComponentInChildren<Button>()?.gameObject;
        }
        if (select != null && EventSystem.current != null)
        {
            EventSystem.current.SetSelectedGameObject(select);
        }

        PlayEntrance();
    }

    public static bool OnMainList => section != null && current == section && section.activeInHierarchy;

    private static void OnHost()
    {
        // The native button is looked up before Show(section) hides our pages.
        var native = section.transform.Find("Local")?.GetComponent<Button>();
        Show(section);
        if (native != null) Session.Host(native);
    }

    private static void OnConnect()
    {
        if (!JoinCode.IsValid(typed))
        {
            // This colour prefix is what RefreshCode checks to keep the error on screen.
            codeLabel.text = "<color=#ff7a9c>????????</color>";
            typed = "";
            return;
        }
        string code = typed;
        var native = section.transform.Find("Local")?.GetComponent<Button>();
        Show(section);
        if (native != null) Session.Join(code, native);
    }

    // ---------- input ----------

    private static void WelveDorInput()
    {
        var kb = Keyboard.current;
        if (kb == null || !Application.isFocused) return;

        // Escape goes back one level. Backspace navigates only on the home page, because on the
        // join page it deletes a character.
        if (kb.escapeKey.wasPressedThisFrame || (kb.backspaceKey.wasPressedThisFrame && current == pcHome))
        {
            Show(current == pcJoin ? pcHome : section);
            return;
        }

        if (current != pcJoin) return;

        bool ctrl = kb.leftCtrlKey.isPressed || kb.rightCtrlKey.isPressed;
        // Ctrl+V replaces the whole code with the cleaned clipboard. While Ctrl is held without V,
        // nothing is typed.
        if (ctrl && kb.vKey.wasPressedThisFrame)
        {
            typed = JoinCode.Clean(Clipboard.Get());
        }
        else if (!ctrl)
        {
            // Relies on Key.A to Key.Z being consecutive: Key.C gives 'A'+2 = 'C'.
            for (Key k = Key.A; k <= Key.Z; k++)
            {
                if (kb[k].wasPressedThisFrame) typed += (char)('A' + (k - Key.A));
            }
            // In the Input System enum Digit0 follows Digit9, so it is mapped to '0' separately.
            // Digit9 gives '1'+8 = '9'.
            for (Key k = Key.Digit1; k <= Key.Digit0; k++)
            {
                if (kb[k].wasPressedThisFrame) typed += k == Key.Digit0 ? '0' : (char)('1' + (k - Key.Digit1));
            }

            if (kb.backspaceKey.wasPressedThisFrame && typed.Length > 0)
                typed = typed[..^1];

            typed = JoinCode.Clean(typed);
        }

        // A longer paste keeps only its first eight characters.
        if (typed.Length > 8) typed = typed[..8];

        // Called every frame on the join page, so the caret keeps blinking.
        RefreshCode();
    }

    private static void RefreshCode()
    {
        caretTimer += Time.unscaledDeltaTime;
        // The caret shows for the first half of each second. The transparent underscore keeps the
        // text width fixed while it blinks.
        bool caret = caretTimer % 1f < 0.5f;
        string shown = typed + (caret ? "<color=#ffc40d>_</color>" : "<color=#00000000>_</color>");
        // At eight characters the caret is dropped.
        string pad = typed.Length < 8 ? shown : typed;

        // The caret is suppressed when the field is full; an error message stays up
        // until something new is typed.
        if (!codeLabel.text.StartsWith("<color=#ff7a9c>") || typed.Length > 0)
            codeLabel.text = pad;
    }

    // ---------- entrance / idle / exit ----------

    private static void CollectAnims()
    {
        // Rows are staggered 0.05 s apart by visible order, so the fourth visible row waits 0.15
        // s. Seed uses the raw child index, inactive children included.
        anims.Clear();
        if (current == null) return;

        float stagger = 0f;
        for (int i = 0; i < current.transform.childCount; i++)
        {
            var child = current.transform.GetChild(i);
            if (!child.gameObject.activeSelf) continue;
            anims.Add(new Anim
            {
                Button = child.GetComponent<Button>(),
                Rt = child.Cast<RectTransform>(),
                Text = child.GetComponent<TMP_Text>(),
                Delay = stagger++ * 0.05f,
                Seed = i * 1.7f,
            });
        }
    }

    private static void PlayEntrance()
    {
        CollectAnims();
        foreach (var a in anims)
        {
            a.Enter = 0f;
            // Rows start small and tilted, then ease back to full size in Animate.
            a.Scale = 0.6f;
        }
    }

    private static void Animate()
    {
        // Re-collects when the list is empty or its first row has been destroyed.
        if (anims.Count == 0 || anims[0].Rt == null) CollectAnims();

        // Unscaled time suits a menu; capped so a long frame can't fling the springs.
        float dt = Mathf.Min(Time.unscaledDeltaTime, 0.05f);
        float now = Time.unscaledTime;

        EventSystem es = EventSystem.current;
        GameObject selected = es != null ? es.currentSelectedGameObject : null;
        GameObject hovered = HoveredButton();
        // Moving the mouse over a row moves keyboard focus to it, unless a Notice is open.
        if (hovered != null && hovered != selected && es != null && !Notice.IsOpen)
        {
            es.SetSelectedGameObject(hovered);
            selected = hovered;
        }

        foreach (var a in anims)
        {
            if (a.Rt == null) continue;

            bool focus = a.Button != null && a.Button.gameObject == selected;
            bool poked = focus && WasPressed();
            if (poked) a.Punch = 1f;

            a.Hover = Mathf.MoveTowards(a.Hover, focus ? 1f : 0f, dt * 6f);

            if (a.Delay > 0f)
            {
                a.Delay -= dt;
                // Zero scale hides a row until its stagger delay runs out.
                a.Rt.localScale = Vector3.zero;
                continue;
            }

            a.Enter = Mathf.MoveTowards(a.Enter, 1f, dt * 3.5f);

            // Focus raises the target from 1 to 1.28 and a press subtracts 0.18, so a focused,
            // freshly pressed row aims for 1.10.
            float target = Mathf.Lerp(1f, 1.28f, Ease(a.Hover)) - a.Punch * 0.18f;
            // Explicit Euler step of a spring with stiffness 220 and damping 16.
            float accel = (target - a.Scale) * 220f * dt - a.Vel * 16f * dt;
            a.Vel += accel;
            a.Scale += a.Vel * dt;
            a.Punch = Mathf.MoveTowards(a.Punch, 0f, dt * 5f);

            // Hovered rows pulse by at most 2.5%.
            float breath = 1f + Mathf.Sin(now * 4f + a.Seed) * 0.025f * a.Hover;
            float enter = Ease(a.Enter);
            // Entrance progress scales the row from 0.6 to 1 on top of the spring.
            float sx = a.Scale * breath * Mathf.Lerp(0.6f, 1.0f, enter);
            a.Rt.localScale = new Vector3(sx, sx, 1f);

            float tilt = Mathf.Sin(now * 6f + a.Seed) * 3.5f * a.Hover;
            // Rows start at -25 degrees and settle to 0 as Enter reaches 1.
            float settle = (1f - enter) * -25f;
            a.Rt.localRotation = Quaternion.Euler(0f, 0f, tilt + settle);

            if (a.Text != null)
                a.Text.characterSpacing = a.Text == codeLabel ? 14f : Mathf.Lerp(0f, 6f, Ease(a.Hover));
        }
    }

    /// <summary>
    /// Cubic ease-out: Ease(0.5) = 1 - 0.125 = 0.875.
    /// </summary>
    private static float Ease(float x) => 1f - Mathf.Pow(1f - Mathf.Clamp01(x), 3f);

    /// <summary>
    /// Any confirm input this frame (Enter, Space, left click or gamepad south) triggers the punch
    /// on the focused row.
    /// </summary>
    private static bool WasPressed()
    {
        if (!Application.isFocused) return false;
        var kb = Keyboard.current;
        var mouse = Mouse.current;
        var pad = Gamepad.current;
        return (kb != null && (kb.enterKey.wasPressedThisFrame || kb.spaceKey.wasPressedThisFrame))
            || (mouse != null && mouse.leftButton.wasPressedThisFrame)
            || (pad != null && pad.buttonSouth.wasPressedThisFrame);
    }

    private static Vector2 lastMouse;

    private static GameObject HoveredButton()
    {
        var mouse = Mouse.current;
        if (mouse == null || !Application.isFocused) return null;

        Vector2 screen = mouse.position.ReadValue();
        // Only a move of more than one pixel counts, so a resting pointer never takes focus from
        // the keyboard or a gamepad.
        bool moved = (screen - lastMouse).sqrMagnitude > 1f;
        lastMouse = screen;
        if (!moved) return null;

        var cam = Camera.main;
        if (cam == null) return null;

        foreach (var a in anims)
        {
            if (a.Button == null || a.Text == null) continue;

            // Only the label — the invisible box spans the whole row.
            Bounds b = a.Text.textBounds;
            // Pads the text bounds by 20 by 8 local units before projecting. Min and max are taken
            // per axis afterwards, in case the projection flips a corner.
            Vector2 lo = cam.WorldToScreenPoint(a.Rt.TransformPoint(b.min - new Vector3(20f, 8f, 0f)));
            Vector2 hi = cam.WorldToScreenPoint(a.Rt.TransformPoint(b.max + new Vector3(20f, 8f, 0f)));
            if (screen.x >= Mathf.Min(lo.x, hi.x) && screen.x <= Mathf.Max(lo.x, hi.x)
                && screen.y >= Mathf.Min(lo.y, hi.y) && screen.y <= Mathf.Max(lo.y, hi.y))
            {
                return a.Button.gameObject;
            }
        }
        return null;
    }
}
