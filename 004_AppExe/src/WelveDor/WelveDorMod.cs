/*
 * Mod entry point. On load it logs a hint and calls ConsoleFix.DisableQuickEdit. Each frame it
 * ticks MenuFont, Session, Badge and Notice, so MenuFont runs before Notice checks the font, and
 * MainMenu ticks in late update. The two groups have separate try/catch blocks, so an error in one
 * is logged without stopping the other.
 */
using System;
using HarmonyLib;
using MelonLoader;
using UnityEngine;

namespace WelveDor
{
    public class WelveDorMod : MelonMod
    {
        public override void OnInitializeMelon()
        {
            LoggerInstance.Msg("WelveDor loaded. Main menu -> WelveDor to host or join.");
            ConsoleFix.DisableQuickEdit();
        }

        public override void OnUpdate()
        {
            try
            {
                MenuFont.Tick();
                Session.Tick();
                Badge.Tick();
                Notice.Tick();
            }
            catch (Exception e) { LoggerInstance.Error("Update: " + e); }
        }

        public override void OnLateUpdate()
        {
            try { MainMenu.Tick(); }
            catch (Exception e) { LoggerInstance.Error("MainMenu: " + e); }
        }
    }
}
