/*
 * Drives two Player hosts through scripted commands and checks their output text for hosting,
 * joining, relay traffic, lobby sync, teardown and a load-screen watchdog. Most tests start from
 * InLobby or InRound, which set the shared code field to the join code Alice printed. Do sends
 * commands, and Await blocks until the given text appears, returning the output it read. Dispose
 * tears down Bob before Alice.
 */
using System;
using Xunit;

namespace WelveDor.Tests;

/// <summary>Two players, each the mod in its own example host, Alice hosting and Bob joining.</summary>
public class TwoPlayerTests : IDisposable
{
    readonly Player alice = new(301, "Alice");
    readonly Player bob = new(302, "Bob");
    /// <summary>
    /// Only InLobby sets this, so tests that skip it leave it null.
    /// </summary>
    string code;

    public void Dispose()
    {
        bob.Dispose();
        alice.Dispose();
    }

    /// <summary>Alice hosts; Bob joins with the code from the clipboard and waits in beast select.</summary>
    void InLobby()
    {
        alice.Do("click WelveDor", "click Host");
        alice.Await("Hosting with code ");
        // The rest of the line after the "Hosting with code " prefix is the code, and Trim drops
        // the newline.
        code = alice.Await("\n").Trim();
        bob.Do("click WelveDor", "click Join", "paste", "click Connect");
        bob.Await("Connected! Waiting for the host to start the round");
    }

    /// <summary>Both ready up: Alice's round starts and Bob's game client reaches her server.</summary>
    void InRound()
    {
        InLobby();
        alice.Do("ready").Await("round started");
        bob.Do("ready").Await("[Game] client got 'echo: hello'");
    }

    [Fact]
    public void RelayHandShakeConnectsTheJoinerOnceTheRoundIsUp()
    {
        InLobby();
        // The badge needs two spaces on each side of the code and a closing newline, or the match
        // fails.
        alice.Await($"badge: Hosting  {code}  (copied) | Start a round so friends can join | Waiting to join: Bob\n");
        // Bob readies before Alice's round exists, so he can only wait until she readies and the
        // relay welcomes him.
        bob.Do("ready").Await("Waiting for the host's round.");
        alice.Do("ready").Await("badge: Hosting  " + code + "  (copied) | 1 friend(s) connected\n");
        bob.Await("Relay: host said welcome.");
        bob.Await("badge: Joined  " + code + "\n");
    }

    [Fact]
    public void CodeWithAnotherSessionIsOld()
    {
        alice.Do("click WelveDor", "click Host");
        alice.Await("Hosting with code ");
        // XOR 1 flips the lowest bit of the session byte, so the code keeps Alice's account but
        // names another session.
        JoinCode.TryDecode(alice.Await("\n").Trim(), out uint account, out byte session);
        bob.Do("click WelveDor", "click Join", "type " + JoinCode.Encode(account, (byte)(session ^ 1)), "click Connect");
        bob.Await("That code is old. Ask your friend for the new one.");
    }

    [Fact]
    public void GameTrafficGoesBothWaysThroughTheRelay()
    {
        InRound();
        bob.Do("send ping");
        alice.Await("[Game] server got 'ping' from 127.0.0.1:");
        bob.Await("[Game] client got 'echo: ping'");
    }

    [Fact]
    public void LobbyShowsEachOthersBeastsAndDropsAFriendWhoLeaves()
    {
        InLobby();
        alice.Await("beast 0: Designing, colour 3, team 0, costume Viking\n[Game] lobby: beast 100 spawned (team 0)");
        bob.Await("beast 0: Designing, colour 3, team 0, costume Viking\n[Game] lobby: beast 100 spawned (team 0)");
        bob.Do("back");
        alice.Await("lobby: beast 100 despawned");
        alice.Await("left the lobby.");
    }

    [Fact]
    public void HostBackingOutEndsBothSessionsAndSaysBye()
    {
        InLobby();
        alice.Do("back").Await("Relay stopped.");
        bob.Await("| Host closed the game.\n");
        bob.Do("back").Await("Relay stopped.");
    }

    [Fact]
    public void NetworkGoingDownEndsTheSession()
    {
        InRound();
        bob.Do("end").Await("Relay stopped.");
        alice.Await("left\n");
        alice.Do("end").Await("Relay stopped.");
    }

    [Fact]
    public void RemotePlayersInputDriverIsSwitchedOff()
    {
        InRound();
        // Both lines must appear together, in this order.
        alice.Await("[Game] Player 2: controller released\n[WelveDor] Remote beast 'Player 2' (player 1): stopped reading this PC's controller.");
        string screen = alice.Await("beast in round: Player 2 (input off)\n");
        // Only the remote beast may show input off, because Alice's own beast still reads her
        // controller.
        Assert.DoesNotContain("Player 1 (this PC) (input off)", screen);
    }

    [Fact]
    public void WatchdogHidesALoadScreenLeftUp()
    {
        InRound();
        // The longer wait leaves room for the watchdog's delay after the level loads.
        bob.Await("Loading screen still up 6.0s after 'Level' loaded - hiding it.\n[Game] load screen hidden", 20);
    }

    [Fact]
    public void WatchdogLeavesALoadScreenTheGameHid()
    {
        InRound();
        bob.Do("hide").Await("[Game] load screen hidden");
        // The game already hid the screen, so the watchdog must stay silent in Bob's output for
        // the whole span.
        Assert.DoesNotContain("Loading screen still up", bob.During(8));
    }
}
