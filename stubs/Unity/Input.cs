// Stand-in for Unity's Input System (UnityEngine.InputSystem): keyboard, mouse and gamepad whose
// button states the host sets each frame. Key keeps Unity's values (A..Z = 15..40, Digit1..Digit0 = 41..50).
using System.Collections.Generic;
using UnityEngine.InputSystem.Controls;

namespace UnityEngine.InputSystem
{
    public enum Key
    {
        None = 0, Space = 1, Enter = 2,
        A = 15, B, C, D, E, F, G, H, I, J, K, L, M, N, O, P, Q, R, S, T, U, V, W, X, Y, Z,
        Digit1 = 41, Digit2, Digit3, Digit4, Digit5, Digit6, Digit7, Digit8, Digit9, Digit0,
        LeftCtrl = 55, RightCtrl = 56, Escape = 60, Backspace = 65,
    }

    public class Keyboard
    {
        public static Keyboard current { get; set; }
        readonly Dictionary<Key, KeyControl> keys = new();

        public KeyControl this[Key key] => keys.TryGetValue(key, out var k) ? k : keys[key] = new KeyControl();
        public KeyControl escapeKey => this[Key.Escape];
        public KeyControl backspaceKey => this[Key.Backspace];
        public KeyControl leftCtrlKey => this[Key.LeftCtrl];
        public KeyControl rightCtrlKey => this[Key.RightCtrl];
        public KeyControl vKey => this[Key.V];
        public KeyControl enterKey => this[Key.Enter];
        public KeyControl spaceKey => this[Key.Space];

        /// <summary>Called by the host after a frame: releases every key.</summary>
        public void EndFrame()
        {
            // Clears isPressed as well, so a key is held for one frame only; Unity keeps isPressed
            // true while the key is down.
            foreach (KeyControl k in keys.Values) k.isPressed = k.wasPressedThisFrame = false;
        }
    }

    public class Mouse
    {
        public static Mouse current { get; set; }
        public Vector2Control position { get; } = new();
        public ButtonControl leftButton { get; } = new();
    }

    public class Gamepad
    {
        public static Gamepad current { get; set; }
        public ButtonControl buttonSouth { get; } = new();
    }
}

namespace UnityEngine.InputSystem.Controls
{
    public class ButtonControl
    {
        /// <summary>
        /// Settable here; Unity's are read-only and follow the device.
        /// </summary>
        public bool isPressed { get; set; }
        public bool wasPressedThisFrame { get; set; }
    }

    public class KeyControl : ButtonControl { }

    public class Vector2Control
    {
        public Vector2 Value { get; set; }
        public Vector2 ReadValue() => Value;
    }
}
