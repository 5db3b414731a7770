/*
 * Harmony hooks into the game. One runs first on NetworkManager.LaunchHost and skips the original
 * whenever Session.InterceptLaunchHost returns true. The other calls Session.OnHideLoadingScreen
 * before HideLoadingScreen runs.
 */
using HarmonyLib;
using Il2CppCoreNet;

namespace WelveDor
{
    [HarmonyPatch(typeof(NetworkManager), nameof(NetworkManager.LaunchHost))]
    static class LaunchHostToClient
    {
        [HarmonyPriority(Priority.First)]
        static bool Prefix(NetworkManager __instance)
        {
            return !Session.InterceptLaunchHost(__instance);
        }
    }

    [HarmonyPatch(typeof(Il2CppGB.Core.Loading.LoadScreenSystem), nameof(Il2CppGB.Core.Loading.LoadScreenSystem.HideLoadingScreen))]
    static class NoticeLoadScreenHidden
    {
        static void Prefix() { Session.OnHideLoadingScreen(); }
    }
}
