// Stand-in for the Unity engine core (UnityEngine, SceneManagement, TextCore, Events) with the
// Il2CppInterop members the mod uses (Pointer, Cast, TryCast, GetIl2CppType). Objects compare equal
// to null once destroyed; GameObjects form a Transform hierarchy inside scenes, are found by path and
// copied with their components and children by Instantiate. Time and focus are set by the host.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using UnityEngine.SceneManagement;

namespace UnityEngine
{
    public class Object
    {
        static long nextPointer = 0x10000;
        internal bool destroyed;

        public Object() { Pointer = NewPointer(); }

        static IntPtr NewPointer() => (IntPtr)Interlocked.Add(ref nextPointer, 16);

        /// <summary>Stands for the native object's address: unique per object.</summary>
        public IntPtr Pointer { get; private set; }
        /// <summary>Unique per object, as Unity's instance ids are.</summary>
        public int GetInstanceID() => (int)(Pointer >> 4);
        public virtual string name { get; set; } = "";

        public Type GetIl2CppType() => GetType();
        public T TryCast<T>() where T : class => this as T;
        public T Cast<T>() where T : class => (T)(object)this;

        internal Object Copy()
        {
            var o = (Object)MemberwiseClone();
            o.Pointer = NewPointer();
            return o;
        }

        static bool Dead(Object o) => o is null || o.destroyed;

        public static bool operator ==(Object a, Object b) => Dead(a) || Dead(b) ? Dead(a) && Dead(b) : ReferenceEquals(a, b);
        public static bool operator !=(Object a, Object b) => !(a == b);
        public override bool Equals(object o) => o is Object u ? this == u : o is null && Dead(this);
        public override int GetHashCode() => Pointer.GetHashCode();
        public override string ToString() => name;

        public static void DontDestroyOnLoad(Object o)
        {
            GameObject go = o as GameObject ?? (o as Component)?.gameObject;
            if (go is not null) go.transform.root.gameObject.ownScene = SceneManager.DontDestroy;
        }

        public static T Instantiate<T>(T original, Transform parent) where T : Object
        {
            // For a component, only the component is copied, and the copy stays on the original's
            // GameObject; Unity clones the whole GameObject and returns the component on the
            // clone.
            return original is GameObject go ? (T)(Object)go.CopyTree(parent) : (T)original.Copy();
        }

        /// <summary>
        /// A Transform falls to the last branch and is only flagged destroyed; Unity refuses to
        /// destroy a Transform.
        /// </summary>
        public static void DestroyImmediate(Object o)
        {
            if (Dead(o)) return;
            if (o is GameObject go)
            {
                go.transform.SetParent(null, false);
                go.Kill();
            }
            else if (o is Component c && o is not Transform)
            {
                c.gameObject.components.Remove(c);
                c.destroyed = true;
            }
            else o.destroyed = true;
        }

        public static T FindObjectOfType<T>() where T : Object => FindObjectsOfType<T>().FirstOrDefault();

        public static T[] FindObjectsOfType<T>() where T : Object =>
            GameObject.live.Where(g => g.activeInHierarchy).SelectMany(g => g.components.OfType<T>()).ToArray();
    }

    public sealed class GameObject : Object
    {
        internal static readonly List<GameObject> live = new();
        internal List<Component> components = new();
        internal Scene ownScene;
        bool active = true;

        public GameObject(string name)
        {
            this.name = name;
            ownScene = SceneManager.GetActiveScene();
            Attach(new Transform());
            live.Add(this);
        }

        void Attach(Component c)
        {
            c.go = this;
            components.Add(c);
        }

        public Transform transform => (Transform)components[0];
        public bool activeSelf => active;
        public bool activeInHierarchy => active && (transform.parent is null || transform.parent.gameObject.activeInHierarchy);
        public Scene scene => transform.root.gameObject.ownScene;
        public void SetActive(bool value) => active = value;

        public T AddComponent<T>() where T : Component, new()
        {
            var c = new T();
            // Any Transform replaces the current one here, a plain one too; Unity lets only a
            // RectTransform do so.
            if (c is Transform t)
            {
                // A RectTransform replaces the plain Transform and keeps its place in the tree.
                Transform old = transform;
                t.go = this;
                t.localScale = old.localScale;
                t.localRotation = old.localRotation;
                t.parentT = old.parentT;
                t.children = old.children;
                foreach (Transform child in t.children) child.parentT = t;
                if (old.parentT is not null) old.parentT.children[old.parentT.children.IndexOf(old)] = t;
                components[0] = t;
                old.destroyed = true;
                return c;
            }
            Attach(c);
            return c;
        }

        public T GetComponent<T>() where T : class => components.OfType<T>().FirstOrDefault();
        public T[] GetComponents<T>() where T : class => components.OfType<T>().ToArray();
        public T GetComponentInChildren<T>() where T : class => Tree(false).SelectMany(g => g.components.OfType<T>()).FirstOrDefault();
        public T[] GetComponentsInChildren<T>(bool includeInactive) where T : class =>
            Tree(includeInactive).SelectMany(g => g.components.OfType<T>()).ToArray();

        /// <summary>This object and its descendants, depth first; inactive ones only if asked.</summary>
        internal IEnumerable<GameObject> Tree(bool includeInactive)
        {
            if (!includeInactive && !activeInHierarchy) yield break;
            yield return this;
            foreach (Transform child in transform.children.ToList())
                foreach (GameObject g in child.gameObject.Tree(includeInactive))
                    yield return g;
        }

        /// <summary>Active objects only; "a/b/c" is the path from a root object.</summary>
        public static GameObject Find(string path)
        {
            // A lone name matches only a root object here; Unity's Find looks for an active object
            // of that name at any depth.
            string[] parts = path.Split('/');
            foreach (GameObject root in live.Where(g => g.transform.parent is null && g.activeSelf && g.scene.IsValid()))
            {
                if (root.name != parts[0]) continue;
                Transform t = root.transform;
                for (int i = 1; i < parts.Length && t is not null; i++)
                    t = t.children.FirstOrDefault(c => c.name == parts[i] && c.gameObject.activeSelf);
                if (t is not null) return t.gameObject;
            }
            return null;
        }

        internal GameObject CopyTree(Transform parent)
        {
            // The copy keeps the original's name; Unity adds "(Clone)" to the instantiated root's
            // name.
            var go = (GameObject)Copy();
            go.components = new List<Component>();
            foreach (Component c in components)
            {
                var copy = (Component)c.Copy();
                copy.go = go;
                copy.OnCopied();
                go.components.Add(copy);
            }
            Transform t = go.transform;
            t.parentT = null;
            t.children = new List<Transform>();
            live.Add(go);
            foreach (Transform child in transform.children) child.gameObject.CopyTree(t);
            t.SetParent(parent, false);
            return go;
        }

        internal void Kill()
        {
            foreach (Transform child in transform.children) child.gameObject.Kill();
            foreach (Component c in components) c.destroyed = true;
            destroyed = true;
            live.Remove(this);
        }
    }

    public class Component : Object
    {
        internal GameObject go;
        public GameObject gameObject => go;
        public Transform transform => go.transform;
        public override string name { get => go.name; set => go.name = value; }
        public T GetComponent<T>() where T : class => go.GetComponent<T>();
        public T[] GetComponentsInChildren<T>(bool includeInactive) where T : class => go.GetComponentsInChildren<T>(includeInactive);
        /// <summary>Fixes up what a copy must not share with its original.</summary>
        internal virtual void OnCopied() { }
    }

    public class Behaviour : Component
    {
        public bool enabled { get; set; } = true;
    }

    public class MonoBehaviour : Behaviour { }

    public class Transform : Component
    {
        internal Transform parentT;
        internal List<Transform> children = new();

        public Vector3 localScale { get; set; } = Vector3.one;
        public Quaternion localRotation { get; set; }
        public Transform parent => parentT;
        public Transform root => parentT is null ? this : parentT.root;
        public int childCount => children.Count;
        public Transform GetChild(int index) => children[index];
        /// <summary>
        /// Looks at direct children only; Unity's Transform.Find also takes a path such as "a/b".
        /// </summary>
        public Transform Find(string n) => children.FirstOrDefault(c => c.name == n);
        /// <summary>
        /// A root object gives 0 here, and SetSiblingIndex leaves roots in place; Unity gives a
        /// root's index among its scene's roots and reorders roots too.
        /// </summary>
        public int GetSiblingIndex() => parentT?.children.IndexOf(this) ?? 0;

        public void SetSiblingIndex(int index)
        {
            if (parentT is null) return;
            parentT.children.Remove(this);
            parentT.children.Insert(Math.Clamp(index, 0, parentT.children.Count), this);
        }

        /// <summary>
        /// worldPositionStays is ignored; when it is true, Unity changes the local values to keep
        /// the world pose.
        /// </summary>
        public void SetParent(Transform p, bool worldPositionStays = true)
        {
            parentT?.children.Remove(this);
            parentT = p;
            if (p is null) gameObject.ownScene = SceneManager.GetActiveScene();
            else p.children.Add(this);
        }

        /// <summary>
        /// Applies only this object's own scale; Unity also applies position, rotation and every
        /// parent.
        /// </summary>
        public Vector3 TransformPoint(Vector3 v) => new Vector3(v.x * localScale.x, v.y * localScale.y, v.z * localScale.z);
    }

    public class RectTransform : Transform
    {
        public Vector2 pivot { get; set; }
        public Vector2 anchorMin { get; set; }
        public Vector2 anchorMax { get; set; }
        public Vector2 anchoredPosition { get; set; }
        public Vector2 sizeDelta { get; set; }
        /// <summary>
        /// The offsets are stored on their own here; in Unity they derive from the anchors,
        /// anchoredPosition and sizeDelta, and setting them changes those.
        /// </summary>
        public Vector2 offsetMin { get; set; }
        public Vector2 offsetMax { get; set; }
    }

    /// <summary>
    /// Finds only components on GameObjects, so materials, textures and GameObjects themselves
    /// never come back; Unity's version also returns assets.
    /// </summary>
    public static class Resources
    {
        /// <summary>Every live object of the type, inactive ones included.</summary>
        public static T[] FindObjectsOfTypeAll<T>() where T : Object =>
            GameObject.live.SelectMany(g => g.components.OfType<T>()).ToArray();
    }

    public static class Time
    {
        public static float unscaledTime { get; set; }
        public static float unscaledDeltaTime { get; set; }
    }

    public static class Application
    {
        public static bool isFocused { get; set; } = true;
    }

    public class Camera : Behaviour
    {
        /// <summary>
        /// Returns whatever the host set; Unity finds the first enabled camera tagged MainCamera.
        /// </summary>
        public static Camera main { get; set; }
        /// <summary>
        /// Returns the point unchanged; Unity projects it to pixel coordinates.
        /// </summary>
        public Vector3 WorldToScreenPoint(Vector3 v) => v;
    }

    public enum RenderMode { ScreenSpaceOverlay, ScreenSpaceCamera, WorldSpace }

    public class Canvas : Behaviour
    {
        public RenderMode renderMode { get; set; }
        public int sortingOrder { get; set; }
    }

    public class Texture : Object { }
    public class Texture2D : Texture { }

    public class Material : Object
    {
        public readonly Dictionary<string, object> Values = new();
        public readonly HashSet<string> Keywords = new();

        public Material() { }
        public Material(Material source)
        {
            name = source.name;
            foreach (var kv in source.Values) Values[kv.Key] = kv.Value;
            Keywords.UnionWith(source.Keywords);
        }

        public void SetTexture(string property, Texture t) => Values[property] = t;
        public void SetFloat(string property, float f) => Values[property] = f;
        public void SetColor(string property, Color c) => Values[property] = c;
        public void EnableKeyword(string keyword) => Keywords.Add(keyword);
    }

    public struct Vector2
    {
        public float x, y;
        public Vector2(float x, float y) { this.x = x; this.y = y; }
        public static Vector2 zero => new(0, 0);
        public static Vector2 one => new(1, 1);
        public float sqrMagnitude => x * x + y * y;
        public static Vector2 operator -(Vector2 a, Vector2 b) => new(a.x - b.x, a.y - b.y);
        public static implicit operator Vector2(Vector3 v) => new(v.x, v.y);
    }

    public struct Vector3
    {
        public float x, y, z;
        public Vector3(float x, float y, float z) { this.x = x; this.y = y; this.z = z; }
        public static Vector3 zero => new(0, 0, 0);
        public static Vector3 one => new(1, 1, 1);
        public static Vector3 operator *(Vector3 v, float f) => new(v.x * f, v.y * f, v.z * f);
        public static Vector3 operator +(Vector3 a, Vector3 b) => new(a.x + b.x, a.y + b.y, a.z + b.z);
        public static Vector3 operator -(Vector3 a, Vector3 b) => new(a.x - b.x, a.y - b.y, a.z - b.z);
    }

    public struct Quaternion
    {
        public Vector3 eulerAngles;
        public static Quaternion Euler(float x, float y, float z) => new() { eulerAngles = new Vector3(x, y, z) };
    }

    public struct Color
    {
        public float r, g, b, a;
        public Color(float r, float g, float b) : this(r, g, b, 1f) { }
        public Color(float r, float g, float b, float a) { this.r = r; this.g = g; this.b = b; this.a = a; }
        public static Color white => new(1, 1, 1);
    }

    public struct Bounds
    {
        public Vector3 min, max;
    }

    public static class Mathf
    {
        public const float PI = MathF.PI;
        public static float Min(float a, float b) => MathF.Min(a, b);
        public static float Max(float a, float b) => MathF.Max(a, b);
        public static float Pow(float f, float p) => MathF.Pow(f, p);
        public static float Sin(float f) => MathF.Sin(f);
        public static float Clamp01(float f) => Math.Clamp(f, 0f, 1f);
        public static float Lerp(float a, float b, float t) => a + (b - a) * Clamp01(t);
        public static float MoveTowards(float current, float target, float maxDelta) =>
            MathF.Abs(target - current) <= maxDelta ? target : current + MathF.Sign(target - current) * maxDelta;
    }
}

namespace UnityEngine.SceneManagement
{
    public struct Scene
    {
        internal int handle;
        public string name { get; internal set; }
        public bool IsValid() => handle != 0;
    }

    public static class SceneManager
    {
        static int handles;
        static Scene active;
        internal static readonly Scene DontDestroy = new() { handle = -1, name = "DontDestroyOnLoad" };

        public static Scene GetActiveScene() => active;

        /// <summary>Replaces the active scene; its objects are destroyed, DontDestroyOnLoad ones stay.</summary>
        public static void LoadScene(string sceneName)
        {
            // The old scene is destroyed and the new one becomes active at once here; Unity
            // completes LoadScene in the next frame.
            foreach (GameObject g in GameObject.live.Where(g => g.transform.parent is null && g.ownScene.handle == active.handle).ToList())
                g.Kill();
            active = new Scene { handle = ++handles, name = sceneName };
        }
    }
}

namespace UnityEngine.TextCore.LowLevel
{
    public enum GlyphRenderMode { SMOOTH = 4117, SDFAA = 4165 }
}

namespace UnityEngine.Events
{
    /// <summary>Il2CppInterop's delegate wrapper: made from a System.Action.</summary>
    public sealed class UnityAction
    {
        readonly Action action;
        UnityAction(Action action) { this.action = action; }
        public static implicit operator UnityAction(Action action) => new(action);
        public void Invoke() => action();
    }

    public class UnityEvent
    {
        List<UnityAction> listeners = new();
        public void AddListener(UnityAction call) => listeners.Add(call);
        public void Invoke()
        {
            foreach (UnityAction call in listeners.ToList()) call.Invoke();
        }
        internal UnityEvent CopyListeners(UnityEvent to)
        {
            to.listeners = new List<UnityAction>(listeners);
            return to;
        }
    }
}
