using Il2CppTMPro;
using MelonLoader;
using UnityEngine;
using UnityEngine.SceneManagement;

namespace WelveDor;

// Switches the Main Menu's labels over to a bundled display font. Each original
// material gets one restyled copy, shared by every label that used it.
internal static class MenuFont
{
    private const string MenuRoot = "Managers/Menu/Main Menu";

    private static TMP_FontAsset font;
    private static bool loadFailed;

    public static TMP_FontAsset Font
    {
        get
        {
            // After one failure loading is never retried, and Font stays null from then on.
            if (font == null && !loadFailed) Load();
            return font;
        }
    }

    private static void Load()
    {
        try
        {
            // CreateFontAsset takes a file path, so the embedded font is written out to
            // UserData first (only when it's missing or its size differs).
            string dir = System.IO.Path.Combine(MelonLoader.Utils.MelonEnvironment.UserDataDirectory, "WelveDor");
            System.IO.Directory.CreateDirectory(dir);
            string ttf = System.IO.Path.Combine(dir, "YellowBanana.otf");

            using (var stream = typeof(MenuFont).Assembly.GetManifestResourceStream("YellowBanana.otf"))
            using (var ms = new System.IO.MemoryStream())
            {
                stream.CopyTo(ms);
                byte[] data = ms.ToArray();
                // Rewritten only if missing or its size differs; a same-size different file is
                // kept.
                if (!System.IO.File.Exists(ttf) || new System.IO.FileInfo(ttf).Length != data.Length)
                    System.IO.File.WriteAllBytes(ttf, data);
            }

            // Sampling size 90, padding 9, 2048 square atlas, dynamic so glyphs can be added
            // later.
            font = TMP_FontAsset.CreateFontAsset(ttf, 0, 90, 9, UnityEngine.TextCore.LowLevel.GlyphRenderMode.SDFAA, 2048, 2048, AtlasPopulationMode.Dynamic, false)!;
            if (font == null) throw new System.Exception("CreateFontAsset returned null");
            font.name = "Yellow Banana SDF";
            // Font and materials survive scene loads, since they are cached in static fields.
            Object.DontDestroyOnLoad(font);
            // Prefills common glyphs so the atlas doesn't grow while the menu first draws.
            font.TryAddCharacters("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789 .,:;!?'\"-+/()&%#", false);
            MelonLogger.Msg("Yellow Banana font loaded.");
        }
        catch (System.Exception ex)
        {
            loadFailed = true;
            MelonLogger.Error("Couldn't load Yellow Banana font: " + ex);
        }
    }

    // ---------- periodic pass over the Main Menu subtree ----------
    // Runs twice a second in the menu scene, so labels that show up later are
    // picked up as well.

    private static float timer;

    public static void Tick()
    {
        timer -= Time.unscaledDeltaTime;
        // Runs at most once every 0.5 s of unscaled time, even outside the menu scene.
        if (timer > 0f) return;
        timer = 0.5f;
        if (SceneManager.GetActiveScene().name != "Menu") return;

        var root = GameObject.Find(MenuRoot);
        if (root == null || Font == null) return;
        Apply(root);
    }

    public static void Apply(GameObject root)
    {

        var texts = root.GetComponentsInChildren<TMP_Text>(true);
        for (int i = 0; i < texts.Length; i++)
        {
            var t = texts[i];
            // Text already in this font is skipped, so repeated passes only touch new labels.
            if (t == null || t.font == font) continue;

            // The old material is read before the font changes, because assigning a font can
            // replace it.
            var src = t.fontSharedMaterial;
            t.font = font;
            t.fontSharedMaterial = StyledMaterial(src);

            // Once per label, by its instance id, which no later label gets — this loop repeats
            // every half second for as long as the menu is open.
            if (logged.Add(t.GetInstanceID()))
                Util.Debug($"font -> '{t.text}' ({t.gameObject.name})");
        }
    }

    private static UnityEngine.Material StyledMaterial(UnityEngine.Material orig)
    {
        // Text without a material falls back to the font's own default.
        if (orig == null) return font.material;

        // Cached by instance id, which no later material gets (a native pointer can be reused);
        // a destroyed copy is rebuilt.
        if (materials.TryGetValue(orig.GetInstanceID(), out var m) && m != null) return m;

        // Copying the original keeps its colours and effects while the atlas and size fields are
        // pointed at the new font.
        m = new UnityEngine.Material(orig);
        m.name = orig.name + " (Yellow Banana)";
        m.SetTexture("_MainTex", font.atlasTexture);
        m.SetFloat("_TextureWidth", font.atlasWidth);
        m.SetFloat("_TextureHeight", font.atlasHeight);

        // Gradient scale follows the new atlas's padding.
        m.SetFloat("_GradientScale", font.atlasPadding + 1);

        Object.DontDestroyOnLoad(m);
        materials[orig.GetInstanceID()] = m;
        return m;
    }

    // ---------- shared outlined material ----------
    // Outlined, drop-shadowed variant of the font's material, built once on first use.

    private static UnityEngine.Material outlined;

    public static UnityEngine.Material OutlinedMaterial
    {
        get
        {
            // Built once; stays null while the font is unavailable, and is retried on the next
            // call.
            if (outlined != null || Font == null) return outlined;
            outlined = new UnityEngine.Material(Font.material);
            outlined.name = "Yellow Banana Outlined";
            outlined.EnableKeyword("OUTLINE_ON");
            outlined.SetFloat("_OutlineWidth", 0.28f);
            outlined.SetColor("_OutlineColor", new Color(0.10f, 0.06f, 0.02f, 1f));
            outlined.EnableKeyword("UNDERLAY_ON");
            outlined.SetColor("_UnderlayColor", new Color(0f, 0f, 0f, 0.6f));
            outlined.SetFloat("_UnderlayOffsetX", 0.6f);
            outlined.SetFloat("_UnderlayOffsetY", -0.6f);
            Object.DontDestroyOnLoad(outlined);
            return outlined;
        }
    }

    private static readonly System.Collections.Generic.Dictionary<int, UnityEngine.Material> materials = new();
    private static readonly System.Collections.Generic.HashSet<int> logged = new();
}
