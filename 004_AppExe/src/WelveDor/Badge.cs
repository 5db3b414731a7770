/*
 * Shows the session line from Session.BadgeLine as amber text in the screen's top-left corner.
 * Tick builds the canvas and label only once a line exists and MenuFont has a font, then shows or
 * hides the label and refreshes its text. The objects survive scene loads, so Build runs once.
 */
using Il2CppTMPro;
using MelonLoader;
using UnityEngine;
using UnityEngine.UI;

namespace WelveDor
{
    /// The corner label showing the session line.
    internal static class Badge
    {
        /// <summary>
        /// Null until Build, and never reset afterwards, so later Ticks only toggle and retext it.
        /// </summary>
        private static GameObject badge;
        private static TMP_Text text;

        public static void Tick()
        {
            var line = Session.BadgeLine();
            if (badge == null)
            {
                if (line == null || MenuFont.Font == null)
                    return;
                Build();
            }

            badge.SetActive(line != null);
            if (line != null)
                text.text = line;
        }

        private static void Build()
        {
            var go = new GameObject("WelveDor Badge");
            Object.DontDestroyOnLoad(go);

            var canvas = go.AddComponent<Canvas>();
            canvas.renderMode = RenderMode.ScreenSpaceOverlay;
            // A high sorting order draws this overlay above overlay canvases with lower values.
            canvas.sortingOrder = 5000;
            var scaler = go.AddComponent<CanvasScaler>();
            scaler.uiScaleMode = CanvasScaler.ScaleMode.ScaleWithScreenSize;
            scaler.referenceResolution = new Vector2(1920, 1080);
            scaler.matchWidthOrHeight = 0.5f;

            badge = new GameObject("Badge");
            badge.transform.SetParent(go.transform, false);
            var rt = badge.AddComponent<RectTransform>();
            // Pivot and anchors sit at the top-left corner, so the position below places the label
            // 28 units right of it and 22 down.
            rt.pivot = rt.anchorMax = rt.anchorMin = new Vector2(0f, 1f);
            rt.anchoredPosition = new Vector2(28f, -22f);
            rt.sizeDelta = new Vector2(700f, 70f);

            text = badge.AddComponent<TextMeshProUGUI>();
            text.font = MenuFont.Font;
            text.fontSharedMaterial = MenuFont.OutlinedMaterial;
            text.fontSize = 40f;
            text.color = new Color(1f, 0.78f, 0.05f);
            text.alignment = TextAlignmentOptions.Left;
            text.enableWordWrapping = false;
            // Clicks pass through the label to whatever is under it.
            text.raycastTarget = false;
        }
    }
}
