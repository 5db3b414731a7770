/*
 * Each test runs the host with the mod as one player, sends it command lines and waits for
 * stretches of the printed screen or log. Each Await resumes where the last match ended, so
 * expected texts must appear in the order given. Most tests close the start-up notice first, as it
 * holds the selection while it is up.
 */
using System.IO;
using Xunit;

namespace WelveDor.Tests;

/// <summary>One player, the mod in the example host.</summary>
public class MenuTests
{
    /// <summary>
    /// The header Screen prints for the visible main menu page; the font named is the first text's
    /// font, not the host's Game Font.
    /// </summary>
    const string Main = "page Main Menu (font Yellow Banana SDF)\n";

    /// <summary>A player who has closed the notice, which holds the selection while it is up.</summary>
    static Player Start() => new Player(311, "Ann").Do("click OK");

    [Fact]
    public void FontIsWrittenToUserDataAndAppliedToTheMenu()
    {
        using var p = Start();
        p.Await("Yellow Banana font loaded.");
        p.Await(Main + "   > Local\n");
        Assert.True(File.Exists(Path.Combine(p.UserData, "WelveDor", "YellowBanana.otf")));
    }

    [Fact]
    public void WelveDorEntryComesRightAfterOnline()
    {
        using var p = Start();
        p.Await(Main + "   > Local\n     Online\n     WelveDor\n     Options\n");
    }

    [Fact]
    public void HomeAndJoinPagesGoBackWithEscAndBackspace()
    {
        using var p = Start();
        p.Do("click WelveDor").Await("page WelveDor Home (font Yellow Banana SDF)\n   > Host\n     Join\n     Back\n");
        p.Do("click Join").Await("page WelveDor Join (font Yellow Banana SDF)\n     Enter code\n     _\n   > Connect\n     Back\n");
        p.Do("key backspace", "key esc").Await("page WelveDor Home");
        p.Do("key backspace").Await(Main + "     Local\n     Online\n   > WelveDor\n");
    }

    [Fact]
    public void TypedCodeIsCleanedCappedAndPasteReplacesIt()
    {
        Player.WriteClipboard("wz-b3 ng 55!");
        using var p = Start();
        // Trace: a, b and c are kept and upper-cased, 1 and 0 are dropped, d is removed by
        // backspace, and _ marks the next free place.
        p.Do("click WelveDor", "click Join", "type ab1c0d", "key backspace").Await("     ABC_\n");
        // Only five of efghjk fit: the code stops at eight characters, so k is dropped and no _ is
        // shown.
        p.Do("type efghjk").Await("     ABCEFGHJ\n");
        // The dash, spaces and ! are stripped while 3 and 5 stay, and the pasted code replaces
        // ABCEFGHJ.
        p.Do("paste").Await("     WZB3NG55\n");
    }

    [Fact]
    public void ConnectWithAWrongCodeShowsRedQuestionMarks()
    {
        using var p = Start();
        p.Do("click WelveDor", "click Join", "type abc", "click Connect").Await("     ????????  (red)\n");
    }

    [Fact]
    public void HostCopiesTheCodeStartsTheRelayAndClicksLocal()
    {
        using var p = Start();
        p.Do("click WelveDor", "click Host");
        p.Await("Hosting with code ");
        // Await resumes right after the prefix, so this returns just the code and its newline.
        string code = p.Await("\n").Trim();
        Assert.True(JoinCode.TryDecode(code, out uint account, out _));
        Assert.Equal(311u, account);
        Assert.Equal(code, Player.ReadClipboard());
        p.Await("beast select: your beast joined");
        p.Await($"badge: Hosting  {code}  (copied) | Start a round so friends can join\n");
    }

    [Fact]
    public void JoinWithAGoodCodeStartsJoining()
    {
        string code = JoinCode.Encode(999, 7);
        using var p = Start();
        p.Do("click WelveDor", "click Join", "type " + code, "click Connect");
        // Account 999 as a 64-bit Steam ID: 76561197960265728 + 999.
        p.Await($"Join {code} -> Steam 76561197960266727.");
        p.Await("beast select: your beast joined");
        p.Await($"badge: Joining  {code} | Join your beast and ready up - you'll connect automatically | Connecting through Steam...\n");
    }

    [Fact]
    public void JoinersOwnRoundIsHeldBack()
    {
        using var p = Start();
        p.Do("click WelveDor", "click Join", "type " + JoinCode.Encode(999, 7), "click Connect", "ready");
        // The mod's line falls between the host's two, so it is logged during LaunchHost, after
        // which the scene is still Menu.
        p.Await("[Game] all beasts ready: LaunchHost\n[WelveDor] Beasts ready (1). Waiting for the host's round.\n[Game] LaunchHost returned without starting a round");
        Assert.DoesNotContain("round started", p.During(1));
    }

    [Fact]
    public void NoticeShowsOnceAndOkClosesIt()
    {
        using var p = new Player(311, "Ann");
        p.Await("notice: Heads up! | WelveDor is still a bit janky!");
        p.Do("click OK").Await(Main + "   > Local\n");
        string after = p.Do("click WelveDor", "click Back").Await(Main + "     Local\n     Online\n   > WelveDor\n");
        Assert.DoesNotContain("notice:", after + p.During(1));
    }
}
