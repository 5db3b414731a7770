/*
 * Finds scene objects by full slash-separated hierarchy path, falling back from GameObject.Find to
 * scanning every loaded Transform and rebuilding its path.
 */
using UnityEngine;

namespace WelveDor;

internal static class Util
{
    /// <summary>
    /// Path lookups that also reach objects hidden at scene load, which GameObject.Find never returns.
    /// </summary>
    public static GameObject FindAny(string path)
    {
        GameObject go = GameObject.Find(path);
        if (go != null)
        {
            return go;
        }

        foreach (var t in Resources.FindObjectsOfTypeAll<Transform>())
        {
            // The scene check skips prefabs and assets, which FindObjectsOfTypeAll also returns.
            if (t != null && t.gameObject.scene.IsValid() && Path(t) == path)
            {
                return t.gameObject;
            }
        }

        return null;
    }

    /// <summary>
    /// Builds from leaf to root, so C under B under A gives "A/B/C".
    /// </summary>
    public static string Path(Transform t)
    {
        string path = t.name;
        while (t.parent != null)
        {
            t = t.parent;
            path = t.name + "/" + path;
        }

        return path;
    }

    public static void Debug(string s)
    {
    }
}
