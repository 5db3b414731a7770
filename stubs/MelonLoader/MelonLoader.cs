// Stand-in for MelonLoader, the mod loader: the mod base class, its logger, the UserData folder
// and the assembly attributes. Log lines go to standard output.
using System;

namespace MelonLoader
{
    public abstract class MelonBase
    {
        /// <summary>
        /// Named "Mod" for every mod here; MelonLoader names each melon's logger after its
        /// MelonInfo name.
        /// </summary>
        public MelonLogger.Instance LoggerInstance { get; set; } = new MelonLogger.Instance("Mod");
        public virtual void OnInitializeMelon() { }
        public virtual void OnUpdate() { }
        public virtual void OnLateUpdate() { }
    }

    public abstract class MelonMod : MelonBase { }

    public static class MelonLogger
    {
        static readonly object gate = new object();

        static void Write(string prefix, string name, string s)
        {
            lock (gate) Console.WriteLine($"{prefix}[{name}] {s}");
        }

        public static void Msg(string s) => Write("", "WelveDor", s);
        public static void Warning(string s) => Write("WARN ", "WelveDor", s);
        public static void Error(string s) => Write("ERROR ", "WelveDor", s);

        public class Instance
        {
            readonly string name;
            public Instance(string name) { this.name = name; }
            public void Msg(string s) => Write("", name, s);
            public void Error(string s) => Write("ERROR ", name, s);
        }
    }

    [AttributeUsage(AttributeTargets.Assembly)]
    public class MelonInfoAttribute : Attribute
    {
        public Type SystemType { get; }
        public string Name { get; }
        public string Version { get; }
        public string Author { get; }

        public MelonInfoAttribute(Type type, string name, string version, string author)
        {
            SystemType = type;
            Name = name;
            Version = version;
            Author = author;
        }
    }

    [AttributeUsage(AttributeTargets.Assembly, AllowMultiple = true)]
    public class MelonGameAttribute : Attribute
    {
        /// <summary>
        /// Both arguments are dropped here; MelonLoader uses them to match the running game.
        /// </summary>
        public MelonGameAttribute(string developer = null, string name = null) { }
    }
}

namespace MelonLoader.Utils
{
    public static class MelonEnvironment
    {
        /// <summary>Set by the loader (the example host).</summary>
        public static string UserDataDirectory { get; set; } = "UserData";
    }
}
