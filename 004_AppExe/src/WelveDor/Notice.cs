/*
 * Builds and animates a one-time notice overlay on the main menu. Tick is polled every frame and
 * waits until the active scene is "Menu", the main menu list is on screen and the menu font
 * exists. It then sets shown and calls Show, which creates a persistent overlay canvas with a
 * dimmed backdrop, a card, text and an OK button. Later ticks ease the card in and keep the OK
 * button selected and wobbling. Clicking OK calls Close, which hides the root and hands focus back
 * to whatever was selected before.
 */
using System;
using Il2CppTMPro;
using UnityEngine;
using UnityEngine.EventSystems;
using UnityEngine.UI;
using UnityEngine.SceneManagement;

namespace WelveDor
{
    // Shown once, the first time the main menu list is on screen.
    internal static class Notice
    {
        const string Text = "WelveDor is still a bit janky!\n\n" +
                            "If your friend doesn't show up in the lobby, just start the round at the same time.";

        static readonly Color Yellow = new Color(1f, 0.78f, 0.05f);
        static readonly Color Pink = new Color(0.96f, 0.45f, 0.66f);
        static readonly Color Ink = new Color(0.08f, 0.06f, 0.10f);

        /// <summary>
        /// Set before Show runs, so the notice is built at most once per run, even after it is
        /// closed.
        /// </summary>
        static bool shown;
        static GameObject root;
        static RectTransform panel;
        static GameObject okButton;
        static GameObject previousSelection;
        /// <summary>
        /// Entry progress from 0 to 1. It advances by 4 × frame time, so it takes about a quarter
        /// second of unscaled time.
        /// </summary>
        static float anim;
        /// <summary>
        /// -1 means never pressed. Close stamps the press time here.
        /// </summary>
        static float pressedAt = -1f;

        public static void Tick()
        {
            if (!shown)
            {
                if (SceneManager.GetActiveScene().name != "Menu") return;
                if (!MainMenu.OnMainList) return;
                // Label assigns MenuFont.Font to every text, so building earlier would give labels
                // without the menu font.
                if (MenuFont.Font == null) return;
                shown = true;
                Show();
                return;
            }

            // After Close the root is inactive, so all animation and focus forcing stop here.
            if (root == null || !root.activeSelf) return;

            // Clamped to 0.05 s so a long hitch advances the animation by at most 0.2 in one
            // frame.
            float dt = Mathf.Min(Time.unscaledDeltaTime, 0.05f);
            anim = Mathf.MoveTowards(anim, 1f, dt * 4f);
            // Ease-out cubic. For example, anim 0.5 gives e = 1 − 0.5³ = 0.875.
            float e = 1f - Mathf.Pow(1f - anim, 3f);
            // Scale rises from 0.7 to 1 with a sine bump of up to 5% mid-way. At anim 0.5 this is
            // 0.9625 × 1.05 ≈ 1.011, a slight overshoot.
            panel.localScale = Vector3.one * Mathf.Lerp(0.7f, 1f, e) * (1f + Mathf.Sin(anim * Mathf.PI) * 0.05f);
            // Tilt starts at −6 degrees and reaches 0 as e reaches 1.
            panel.localRotation = Quaternion.Euler(0, 0, (1f - e) * -6f);

            EventSystem es = EventSystem.current;
            // Re-selecting OK every frame keeps keyboard or gamepad focus from drifting to the
            // menu behind the overlay.
            if (es != null && es.currentSelectedGameObject != okButton) es.SetSelectedGameObject(okButton);

            RectTransform b = okButton.GetComponent<RectTransform>();
            // The press squash fades from 1 to 0 over one sixth of a second after pressedAt.
            float press = pressedAt > 0 ? Mathf.Clamp01(1f - (Time.unscaledTime - pressedAt) * 6f) : 0f;
            // Idle pulse of ±0.03 around 1.06, minus up to 0.12 while the press squash is active.
            b.localScale = Vector3.one * (1.06f + Mathf.Sin(Time.unscaledTime * 4f) * 0.03f - press * 0.12f);
            b.localRotation = Quaternion.Euler(0, 0, Mathf.Sin(Time.unscaledTime * 6f) * 2f);
        }

        public static bool IsOpen => root != null && root.activeSelf;

        static void Close()
        {
            pressedAt = Time.unscaledTime;
            root.SetActive(false);
            EventSystem es = EventSystem.current;
            if (es != null && previousSelection != null) es.SetSelectedGameObject(previousSelection);
        }

        static void Show()
        {
            // Captured before anything else so Close can restore the menu's focus.
            previousSelection = EventSystem.current != null ? EventSystem.current.currentSelectedGameObject : null;

            root = new GameObject("WelveDor Notice");
            UnityEngine.Object.DontDestroyOnLoad(root);
            Canvas c = root.AddComponent<Canvas>();
            c.renderMode = RenderMode.ScreenSpaceOverlay;
            // A high sorting order puts this overlay above canvases with lower orders.
            c.sortingOrder = 6000;
            CanvasScaler s = root.AddComponent<CanvasScaler>();
            s.uiScaleMode = CanvasScaler.ScaleMode.ScaleWithScreenSize;
            s.referenceResolution = new Vector2(1920f, 1080f);
            // 0.5 weights width and height equally when scaling from the 1920×1080 reference.
            s.matchWidthOrHeight = 0.5f;
            root.AddComponent<GraphicRaycaster>();

            // Created with zero size, then stretched over the whole canvas by 0–1 anchors and zero
            // offsets, so it dims the screen and catches stray clicks.
            RectTransform dim = Rect(root.transform, "Dim", Vector2.zero, Vector2.zero,
                new Color(0.05f, 0.02f, 0.08f, 0.55f)).GetComponent<RectTransform>();
            dim.anchorMin = Vector2.zero;
            dim.anchorMax = Vector2.one;
            dim.offsetMin = dim.offsetMax = Vector2.zero;

            GameObject card = Rect(root.transform, "Panel", Vector2.zero, new Vector2(840f, 600f), Ink);
            panel = card.GetComponent<RectTransform>();
            Outline o = card.AddComponent<Outline>();
            o.effectColor = Pink;
            // Offset down and right, so the pink edge reads as a hard drop shadow.
            o.effectDistance = new Vector2(8f, -8f);

            Label(card.transform, "Heads up!", 80f, Yellow, new Vector2(0f, 210f), new Vector2(760f, 120f));
            TMP_Text body = Label(card.transform, Text, 36f, Color.white, new Vector2(0f, 30f), new Vector2(720f, 230f));
            // Label turns wrapping off, so the body turns it back on to wrap inside its 720-wide
            // box.
            body.enableWordWrapping = true;
            body.alignment = TextAlignmentOptions.Center;
            body.overflowMode = TextOverflowModes.Overflow;

            okButton = Rect(card.transform, "OK", new Vector2(0f, -205f), new Vector2(260f, 92f), Yellow);
            Shadow ks = okButton.AddComponent<Shadow>();
            ks.effectColor = new Color(0f, 0f, 0f, 0.6f);
            ks.effectDistance = new Vector2(0f, -6f);
            Button b = okButton.AddComponent<Button>();
            b.targetGraphic = okButton.GetComponent<Image>();
            b.onClick.AddListener((Action)Close);
            Label(okButton.transform, "OK", 60f, Ink, Vector2.zero, new Vector2(260f, 92f));

            // Reset so the entry animation always starts from zero.
            anim = 0f;
        }

        /// <summary>
        /// Adds a coloured Image with centred anchors and pivot, so pos is an offset from the
        /// parent's centre and size is the absolute size.
        /// </summary>
        static GameObject Rect(Transform parent, string name, Vector2 pos, Vector2 size, Color color)
        {
            GameObject go = new GameObject(name);
            go.transform.SetParent(parent, false);
            RectTransform r = go.AddComponent<RectTransform>();
            r.pivot = r.anchorMin = r.anchorMax = new Vector2(0.5f, 0.5f);
            r.anchoredPosition = pos;
            r.sizeDelta = size;
            Image img = go.AddComponent<Image>();
            img.color = color;
            return go;
        }

        /// <summary>
        /// Adds centred, non-wrapping TextMeshPro text. raycastTarget is off so the OK label does
        /// not swallow clicks meant for the button under it.
        /// </summary>
        static TMP_Text Label(Transform parent, string text, float size, Color color, Vector2 pos, Vector2 box)
        {
            GameObject go = new GameObject("Text");
            go.transform.SetParent(parent, false);
            RectTransform r = go.AddComponent<RectTransform>();
            r.anchorMin = r.anchorMax = new Vector2(0.5f, 0.5f);
            r.anchoredPosition = pos;
            r.sizeDelta = box;
            TextMeshProUGUI t = go.AddComponent<TextMeshProUGUI>();
            t.font = MenuFont.Font;
            t.fontSharedMaterial = MenuFont.OutlinedMaterial;
            t.text = text;
            t.fontSize = size;
            t.color = color;
            t.alignment = TextAlignmentOptions.Center;
            t.enableWordWrapping = false;
            t.raycastTarget = false;
            return t;
        }
    }
}
