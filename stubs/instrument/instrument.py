#!/usr/bin/env python3
"""Stand-in for the instrument (the process controller the program sets up) on the RS-232C line.

It opens a pseudo-terminal pair and makes COM<n> in a working folder a symlink to the
program's end (Mono opens "COM" & n as a path relative to the working folder), then answers
the host's polled frames STX aa K ccc [PPSS] [data] ETX [BCC] from its own state:
parameters (W writes, R reads), blind flags (B/L), the program table by pattern and step,
maker settings, version/model, run/stop/auto-tuning, live values for the monitor/trend reads.
It stays silent for other addresses. NAK codes: 1 unknown command, 2 bad data or out of
range, 3 read-only or refused (--nak), 4 bad BCC.

  python3 instrument.py [--dir D] [--port N] [--addr A[,A]] [--bcc 0|1] [--set CMD=VALUE]...
                        [--nak CMD]... [--stdin] [-v] [--run PROGRAM ARGS...]
--run starts the program in --dir with LD_PRELOAD=ptyshim.so (beside this file) and ends
with it; --stdin ends the stand-in when its standard input closes.
"""
import argparse, math, os, select, signal, sys, time, tty

STX, ETX, ACK, NAK = 2, 3, 6, 0x15
KEY = "17600"  # BKU, RES and WDS need this as their data
PROG = {"SSV", "STI", "TS1", "TS2", "  W", "RPN", "RPP"}
TEMPS = {" SS", "SV1", "SSV"}  # kept within SLL..SLH
BLIND_ONLY = {"000", "001", "002", "003", "RES"}
LIVE = {"PV1", " SV", "TIM", "MV1", "MV2", "STP", " PT", "OM1", "OM2", "EM1", "EM2",
        " MD", " CF", "CNT", "CSV", "VER", "TTM"}
ACTIONS = {"RUN", "STO", "STR", " AT", "AT1", "AT2", "AT3", "BKU", "WDS"}


def defaults():
    p = {c: "00000" for c in (
        " PS", " SS", "TEI", "PVS", "WZ1", "WT1", "WZ2", "WT2", "WZ3", "WT3", "WZ4", "WT4",
        "ON1", "OF1", "ON2", "OF2", "ON3", "OF3", "ON4", "OF4", "PRO", "TSR", "TSP", "RP ",
        "W Z", "EON", " RN", " RM")}
    p.update({"O%dF" % i: "%05d" % i for i in range(1, 8)})
    p.update({" DP": "00001", "SLH": "02000", "SLL": "-0500", "SV1": "00250", "PAT": "00001", "PRO": "00001",
              "RPM": "00001", " P1": "00030", " I1": "00120", " D1": "00030", " P2": "00030",
              " I2": "00120", " D2": "00030", " P3": "00030", " I3": "00120", " D3": "00030",
              "CM1": "00000", "  P": "00030", "  I": "00120", "  D": "00030",
              "VER": "V1.00", "TTM": "-339 -RP"})
    return p


def f5(n):
    n = max(-9999, min(99999, int(n)))
    return "-%04d" % -n if n < 0 else "%05d" % n


def num(s):
    try:
        return int(s)
    except ValueError:
        return None


class Instrument:
    """The state of one instrument (one address)."""

    def __init__(self, preset):
        self.preset = preset
        self.reset()

    def reset(self):
        self.par = defaults()
        self.par.update(self.preset)
        self.blind = {}
        self.prog = {}
        self.run_since = None
        self.at = 0

    def sv(self):
        if self.run_since is None:
            return num(self.par["SV1"]) or 0
        p, s = self.position()
        return num(self.prog.get(("SSV", p, s), "00000")) or 0

    def position(self):  # running pattern and step: one step each 10 s
        pat = min(6, max(1, num(self.par["PAT"]) or 1))
        return pat, 1 + int((time.time() - self.run_since) / 10) % 16

    def live(self, c):
        t, sv = time.time(), self.sv()
        pv = sv + round(20 * math.sin(t / 8))
        mv = max(0, min(1000, 500 + (sv - pv) * 20))
        running = self.run_since is not None
        if c == "PV1": return f5(pv)
        if c in (" SV", "CSV"): return f5(sv)
        if c in ("MV1", "MV2"): return f5(mv)
        if c == "TIM": return f5((time.time() - self.run_since) // 60 if running else 0)
        if c == " PT": return f5(self.position()[0] if running else 0)
        if c == "STP": return f5(self.position()[1] if running else 0)
        if c == "OM1": return "0000" + "01"[pv < sv]
        if c == "OM2": return "000" + "01"[running] + "01"[mv > 500]
        if c == " MD": return f5(3 if self.at else 1 if running else 0)
        if c in ("EM1", "EM2", " CF", "CNT"): return "00000"
        return self.par[c]  # VER, TTM

    def known(self, c):
        return c in self.par or c in PROG or c in LIVE or c in ACTIONS or c in BLIND_ONLY

    def answer(self, k, c, rest, refused):
        """Returns ("A", data) for ACK, ("N", code) for NAK."""
        if not self.known(c) or k not in "RWLB":
            return "N", "1"
        if c in refused:
            return "N", "3"
        if k == "L":
            return ("A", "%05d" % self.blind.get(c, 1)) if not rest else ("N", "2")
        if k == "B":
            if len(rest) != 5 or num(rest) is None or num(rest) < 0:
                return "N", "2"
            self.blind[c] = num(rest)
            return "A", ""
        if c in PROG:
            if len(rest) < 4 or not rest[:4].isdigit():
                return "N", "2"
            pp, ss = int(rest[:2]), int(rest[2:4])
            if not (1 <= pp <= 6 and 1 <= ss <= 16):
                return "N", "2"
            if k == "R":
                return ("A", self.prog.get((c, pp, ss), "00000")) if len(rest) == 4 else ("N", "2")
            rest, key = rest[4:], (c, pp, ss)
        else:
            key = c
        if k == "R":
            if rest or c in ACTIONS or c in BLIND_ONLY:
                return "N", "2" if rest else "1"
            return "A", self.live(c) if c in LIVE else self.par[c]
        # k == "W"
        if c == "RES":  # factory reset; the link then goes to address 01 with BCC
            if rest != KEY:
                return "N", "2"
            self.reset()
            return "A", ""
        if c in LIVE or c in BLIND_ONLY:
            return "N", "3"
        if c in ("RUN", "STO", "STR"):
            if rest:
                return "N", "2"
            if c == "RUN" and self.run_since is None:
                self.run_since = time.time()
            if c == "STO":
                self.run_since, self.at = None, 0
            return "A", ""
        if c in ("BKU", "WDS"):
            return ("A", "") if rest == KEY else ("N", "2")
        if len(rest) != 5 or num(rest) is None or "+" in rest or " " in rest:
            return "N", "2"
        low = num(self.par["SLL"]) - (c == "SSV")  # a step's SLL-1 is its "-" (no temperature)
        if c in TEMPS and not (low <= num(rest) <= num(self.par["SLH"])):
            return "N", "2"
        if c in (" AT", "AT1", "AT2", "AT3"):
            if num(rest) not in (0, 1):
                return "N", "2"
            self.at = num(rest)
            return "A", ""
        if isinstance(key, tuple):
            self.prog[key] = rest
        else:
            self.par[key] = rest
        return "A", ""


class Link:
    """The instrument's end of the line: frames, BCC, addresses."""

    def __init__(self, fd, addrs, bcc, refused, preset, verbose):
        self.fd, self.bcc, self.refused, self.verbose = fd, bcc, refused, verbose
        self.units = {a: Instrument(preset) for a in addrs}
        self.buf, self.in_frame, self.want_bcc = bytearray(), False, False

    def feed(self, data):
        for b in data:
            if self.want_bcc:
                self.want_bcc = False
                self.frame(self.buf, b)
            elif b == STX:
                self.buf, self.in_frame = bytearray([STX]), True
            elif self.in_frame:
                self.buf.append(b)
                if b == ETX:
                    self.in_frame = False
                    if self.bcc:
                        self.want_bcc = True
                    else:
                        self.frame(self.buf, None)

    def frame(self, fr, bcc):
        text = fr[1:-1].decode("ascii", "replace")
        if self.verbose:
            print("<- %r" % text, file=sys.stderr)
        if len(text) < 2 or not text[:2].isdigit() or int(text[:2]) not in self.units:
            return  # not for us: stay silent
        aa, unit = text[:2], self.units[int(text[:2])]
        if bcc is not None and bcc != xor(fr):
            return self.send(aa, NAK, "4")
        if len(text) < 6:
            return self.send(aa, NAK, "1")
        k, c, rest = text[2], text[3:6], text[6:]
        kind, data = unit.answer(k, c, rest, self.refused)
        if kind == "N":
            return self.send(aa, NAK, data)
        self.send(aa, ACK, c + data)
        if k == "W" and c == "RES":
            self.units, self.bcc = {1: unit}, 1
        if k == "W" and c == "WDS":
            unit.run_since, unit.at = None, 0

    def send(self, aa, code, body):
        out = bytearray([STX]) + aa.encode() + bytes([code]) + body.encode() + bytes([ETX])
        if self.bcc:
            out.append(xor(out))
        if self.verbose:
            print("-> %r" % out, file=sys.stderr)
        os.write(self.fd, bytes(out))


def xor(bs):
    r = 0
    for b in bs:
        r ^= b
    return r


def main():
    ap = argparse.ArgumentParser(description="Instrument stand-in on a pseudo-terminal")
    ap.add_argument("--dir", default=".", help="folder for the COM<n> symlink (default .)")
    ap.add_argument("--port", type=int, default=1, help="n of COM<n> (default 1)")
    ap.add_argument("--addr", default="1", help="address(es), comma-separated (default 1)")
    ap.add_argument("--bcc", type=int, choices=(0, 1), default=1, help="BCC byte (default 1)")
    ap.add_argument("--set", action="append", default=[], metavar="CMD=VALUE",
                    help="initial value, e.g. --set 'O2F=00006' --set ' DP=00002'")
    ap.add_argument("--nak", action="append", default=[], metavar="CMD",
                    help="refuse this command with NAK 3")
    ap.add_argument("--stdin", action="store_true", help="end when standard input closes")
    ap.add_argument("-v", action="store_true", help="log frames to standard error")
    ap.add_argument("--run", nargs=argparse.REMAINDER, help="program to run in --dir, then end")
    a = ap.parse_args()
    preset = dict(s.split("=", 1) for s in a.set)
    preset = {k.rjust(3): v for k, v in preset.items()}
    master, slave = os.openpty()
    tty.setraw(master)
    tty.setraw(slave)  # the slave stays open so the pty survives the host closing its port
    link_path = os.path.join(a.dir, "COM%d" % a.port)
    if os.path.lexists(link_path):
        os.remove(link_path)
    os.symlink(os.ttyname(slave), link_path)
    link = Link(master, [int(x) for x in a.addr.split(",")], a.bcc,
                {c.rjust(3) for c in a.nak}, preset, a.v)
    print("instrument: %s -> %s, address %s, BCC %d" % (link_path, os.ttyname(slave), a.addr, a.bcc),
          file=sys.stderr, flush=True)
    child = None
    if a.run:
        import subprocess
        shim = os.path.join(os.path.dirname(os.path.abspath(__file__)), "ptyshim.so")
        env = dict(os.environ, LD_PRELOAD=shim)
        child = subprocess.Popen(a.run, cwd=a.dir, env=env)
    signal.signal(signal.SIGTERM, lambda *_: sys.exit(0))
    watch = [master] + ([sys.stdin] if a.stdin else [])
    try:
        while child is None or child.poll() is None:
            ready, _, _ = select.select(watch, [], [], 0.2)
            if sys.stdin in ready and not sys.stdin.buffer.read1(4096):
                break
            if master in ready:
                link.feed(os.read(master, 4096))
    except KeyboardInterrupt:
        pass
    finally:
        os.remove(link_path)
    sys.exit(child.returncode if child else 0)


if __name__ == "__main__":
    main()
