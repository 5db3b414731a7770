/*
 * Runs the host under dotnet with environment variables for the Steam account and name, a base
 * port, a shared clipboard file and a fresh UserData folder, and writes command lines to its
 * standard input. A reader thread appends each output line to one buffer; a read mark moves past
 * each Await match and to the end on During, so each check sees only text printed after the
 * previous one.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;
using Xunit;
using Xunit.Sdk;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace WelveDor.Tests;

/// <summary>One player: the example host with the mod, run as a process, given input lines.</summary>
sealed class Player : IDisposable
{
    public static readonly string Clipboard = Path.Combine(Path.GetTempPath(), "welvedor-tests-clipboard");
    static readonly string HostDll = typeof(Player).Assembly.GetCustomAttributes<AssemblyMetadataAttribute>().First(a => a.Key == "HostDll").Value;

    public readonly string UserData = Path.Combine(Path.GetTempPath(), "welvedor-tests-" + Guid.NewGuid().ToString("N"));
    readonly Process process;
    readonly StringBuilder output = new();
    int mark;

    public Player(int account, string name)
    {
        var psi = new ProcessStartInfo(Environment.GetEnvironmentVariable("DOTNET_HOST_PATH") ?? "dotnet")
        {
            RedirectStandardInput = true,
            RedirectStandardOutput = true,
            UseShellExecute = false,
        };
        psi.ArgumentList.Add(HostDll);
        psi.Environment["STEAMSTUB_ACCOUNT"] = account.ToString();
        psi.Environment["STEAMSTUB_NAME"] = name;
        psi.Environment["STEAMSTUB_BASE_PORT"] = "46000";
        psi.Environment["CLIPBOARD_FILE"] = Clipboard;
        psi.Environment["WELVEDOR_USERDATA"] = UserData;
        process = Process.Start(psi);
        // Lines come without their newline, so it is added back for expected texts that end in \n;
        // the lock is needed as this runs on another thread.
        process.OutputDataReceived += (_, e) => { lock (output) output.Append(e.Data).Append('\n'); };
        process.BeginOutputReadLine();
    }

    public Player Do(params string[] lines)
    {
        foreach (string line in lines) process.StandardInput.WriteLine(line);
        process.StandardInput.Flush();
        return this;
    }

    /// <summary>Waits until the output after the last match holds the text; returns that stretch.</summary>
    public string Await(string text, int seconds = 30)
    {
        for (var sw = Stopwatch.StartNew(); sw.Elapsed.TotalSeconds < seconds; Thread.Sleep(50))
        {
            lock (output)
            {
                string s = output.ToString(mark, output.Length - mark);
                int at = s.IndexOf(text, StringComparison.Ordinal);
                // continue leaves the lock before the loop sleeps 50 ms and looks again.
                if (at < 0) continue;
                // Example: mark 0, buffer "ab Hosting with code " and more, text "Hosting with
                // code ": at is 3, mark becomes 21 and the returned stretch is those 21
                // characters.
                mark += at + text.Length;
                return s[..(at + text.Length)];
            }
        }
        throw new XunitException($"Waited for '{text}'. Output:\n{Output}");
    }

    /// <summary>Runs for the given seconds and returns what was printed meanwhile.</summary>
    public string During(double seconds)
    {
        Thread.Sleep(TimeSpan.FromSeconds(seconds));
        lock (output)
        {
            string s = output.ToString(mark, output.Length - mark);
            mark = output.Length;
            return s;
        }
    }

    public string Output { get { lock (output) return output.ToString(); } }

    /// <summary>
    /// UTF-16 text with a terminating NUL, which Read trims.
    /// </summary>
    public static string ReadClipboard() => Encoding.Unicode.GetString(File.ReadAllBytes(Clipboard)).TrimEnd('\0');
    public static void WriteClipboard(string text) => File.WriteAllBytes(Clipboard, Encoding.Unicode.GetBytes(text + "\0"));

    public void Dispose()
    {
        try
        {
            Do("quit");
            if (!process.WaitForExit(3000)) process.Kill();
        }
        catch (Exception) { }
        try { Directory.Delete(UserData, true); } catch (IOException) { }
    }
}
