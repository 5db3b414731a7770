// Stand-in for Unity's UI (UnityEngine.UI), its EventSystems selection and TextMeshPro
// (Il2CppTMPro): plain storage of what the mod sets; a Button's onClick calls its listeners.
using System.IO;
using UnityEngine.Events;

namespace UnityEngine.UI
{
    public class Graphic : MonoBehaviour
    {
        public Color color { get; set; } = Color.white;
        public bool raycastTarget { get; set; } = true;
    }

    public class MaskableGraphic : Graphic { }
    public class Image : MaskableGraphic { }
    public class GraphicRaycaster : Behaviour { }

    public class Shadow : Behaviour
    {
        public Color effectColor { get; set; }
        public Vector2 effectDistance { get; set; }
    }

    public class Outline : Shadow { }

    public class CanvasScaler : Behaviour
    {
        public enum ScaleMode { ConstantPixelSize, ScaleWithScreenSize, ConstantPhysicalSize }
        public ScaleMode uiScaleMode { get; set; }
        public Vector2 referenceResolution { get; set; }
        public float matchWidthOrHeight { get; set; }
    }

    public struct Navigation
    {
        public enum Mode { None = 0, Horizontal = 1, Vertical = 2, Automatic = 3, Explicit = 4 }
        public Mode mode { get; set; }
        public Selectable selectOnUp { get; set; }
        public Selectable selectOnDown { get; set; }
    }

    public class Selectable : MonoBehaviour
    {
        /// <summary>
        /// Starts as mode None with no neighbours; a Unity Selectable starts with Automatic
        /// navigation.
        /// </summary>
        public Navigation navigation { get; set; }
        public Graphic targetGraphic { get; set; }
    }

    public class Button : Selectable
    {
        public class ButtonClickedEvent : UnityEvent { }
        public ButtonClickedEvent onClick { get; set; } = new();

        // A copied button keeps the listeners but not the list itself.
        internal override void OnCopied() => onClick = (ButtonClickedEvent)onClick.CopyListeners(new ButtonClickedEvent());
    }
}

namespace UnityEngine.EventSystems
{
    public class EventSystem : MonoBehaviour
    {
        public static EventSystem current { get; set; }
        public GameObject currentSelectedGameObject { get; private set; }
        /// <summary>
        /// Only stores the object; Unity's also sends deselect and select events to the old and new
        /// objects.
        /// </summary>
        public void SetSelectedGameObject(GameObject selected) => currentSelectedGameObject = selected;
    }
}

namespace Il2CppTMPro
{
    using UnityEngine;
    using UnityEngine.UI;

    public enum TextAlignmentOptions { Left = 513, Center = 514 }
    public enum TextOverflowModes { Overflow = 0 }
    public enum AtlasPopulationMode { Static = 0, Dynamic = 1 }

    public class TMP_Text : MaskableGraphic
    {
        public string text { get; set; } = "";
        public TMP_FontAsset font { get; set; }
        public Material fontSharedMaterial { get; set; }
        public float fontSize { get; set; } = 36f;
        public TextAlignmentOptions alignment { get; set; }
        public bool enableWordWrapping { get; set; }
        public float characterSpacing { get; set; }
        public TextOverflowModes overflowMode { get; set; }
        /// <summary>
        /// Always empty bounds here; TextMeshPro measures them from the laid-out text.
        /// </summary>
        public Bounds textBounds => default;
    }

    public class TextMeshProUGUI : TMP_Text { }

    public class TMP_FontAsset : Object
    {
        public Material material { get; private set; }
        public Texture2D atlasTexture { get; private set; }
        public int atlasWidth { get; private set; }
        public int atlasHeight { get; private set; }
        public int atlasPadding { get; private set; }
        public string Characters { get; private set; } = "";

        /// <summary>A font asset for a font file that exists; the file is not parsed.</summary>
        public static TMP_FontAsset CreateFontAsset(string fontFilePath, int faceIndex, int samplingPointSize, int atlasPadding,
            UnityEngine.TextCore.LowLevel.GlyphRenderMode renderMode, int atlasWidth, int atlasHeight,
            AtlasPopulationMode atlasPopulationMode, bool enableMultiAtlasSupport)
        {
            if (!File.Exists(fontFilePath)) return null;
            return new TMP_FontAsset
            {
                name = Path.GetFileNameWithoutExtension(fontFilePath),
                material = new Material { name = "Font Material" },
                atlasTexture = new Texture2D(),
                atlasWidth = atlasWidth,
                atlasHeight = atlasHeight,
                atlasPadding = atlasPadding,
            };
        }

        public bool TryAddCharacters(string characters, bool tryAddCharacterToFallbacks)
        {
            // Always succeeds and appends even repeated characters; TextMeshPro returns false when
            // a character cannot be added to the atlas.
            Characters += characters;
            return true;
        }
    }
}
