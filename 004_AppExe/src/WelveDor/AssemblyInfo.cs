using MelonLoader;

[assembly: MelonInfo(typeof(WelveDor.WelveDorMod), "WelveDor", "1.0.0", "WelveDor")]
[assembly: MelonGame]
