// Device stand-in (not the real hardware): the CC1101 radio stick with one radio lock in reach, chosen by the
// port name "STANDIN" (STKCom2Dll.FindPortNameAndOpen; environment variable STKCOM2_PORT=STANDIN). The stick
// keeps the registers and PA table written to it; the lock hears frames sent on its sync word (below) or on
// 0xFFFF, acknowledges them (PHY ack) and answers whole commands. The lock keeps what is written to it (the
// payload of a command, under its block number; a set/get pair of domcom4 under the pair and block) and hands it
// back to a command without payload. As an ELS Pro it answers: "N" its type, serial and installation (9 bytes),
// "O" its device key (16 bytes; random, set by CMD_AESChallengeParams, which also keys its AES frames), "R" with a
// payload (authentication) its type and serial, "Q" its firmware version, "88" its service data (wake-ups and
// commands answered, UInt32 LE each), "C" (address LoHi, count) that many bytes of its memory (64 KB, type,
// serial and installation at 0). CMD_CGetChallenge gives and checks a challenge.
// Wake-up: the lock broadcasts once, 300 ms after a receive is started while the stick listens on the broadcast sync
// word 0xFFFF (002's Wait_BroadcastPacket4; the user waking the lock). Nothing the program sends before names a
// device, so the lock always answers as itself: the setting STKCOM2_LOCK = "TT.SSSSSSSS,IIIIIIII" (type, serial and
// the installation, i.e. the ObjectID of the master card it is coupled to; FFFFFFFF: a new lock), by default
// "47.0000D391,00000000" (an ELS Pro coupled to installation 00000000). Its sync word follows from the serial's last
// 4 hex digits (0000, 5555, AAAA: 7FFF, D554, 2AA9), 0xD391 by default. The broadcast: [0] 0x58, [1] 0x80, [2..4] 0,
// [5..6] its sync word (LE), [7] 0, then a plain packet of the vbntsvc5 replacement (libvbntsvc5.so) from the lock to
// 01.IIIIIIII holding command 0x61 with 61 bytes: type, serial, CPU id (12 zero bytes), its X25519 public key (32),
// routing number 1, downlink and uplink counters (0), crypto, signature and nonce (1 when coupled, else 0).
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Threading;

namespace STKCom2
{
    internal class StickStandIn
    {
        internal const string Name = "STANDIN";
        internal const byte PHY_ACK = 16;
        internal const uint ERR_PHY_ACK_TIMEOUT = 0x2000000A;

        internal static readonly RadioLock Lock = new RadioLock();

        internal readonly byte[] Registers = new byte[47];
        internal readonly byte[] PATable = new byte[8];
        private readonly Queue<byte[]> received = new Queue<byte[]>();
        private DateTime? wakeUp; // when the lock sends its broadcast

        internal StickStandIn()
        {
            Registers[4] = 0xD3; // SYNC1, SYNC0: the CC1101's own sync word after reset
            Registers[5] = 0x91;
        }

        internal ushort SyncWord
        {
            get { return (ushort)(Registers[4] << 8 | Registers[5]); }
        }

        internal void Reset()
        {
            lock (received)
                received.Clear();
        }

        /// <summary>A receive starts: on the broadcast sync word the lock is woken and broadcasts.</summary>
        internal void Listen()
        {
            wakeUp = SyncWord == 0xFFFF ? DateTime.Now.AddMilliseconds(300) : (DateTime?)null;
        }

        /// <summary>A frame received and not yet read, or null.</summary>
        internal byte[] Take()
        {
            lock (received)
            {
                if (wakeUp != null && DateTime.Now >= wakeUp)
                {
                    wakeUp = null;
                    received.Enqueue(Lock.Broadcast());
                }
                return received.Count > 0 ? received.Dequeue() : null;
            }
        }

        /// <summary>
        /// Sends a frame and reads the answer: waitAnswer waits past PHY acks for a data frame (none: receive
        /// timeout), otherwise the first frame received is taken (none: not an error). acknowledge asks for a
        /// PHY ack of the lock (none: PHY ack timeout). answer is null when nothing was received.
        /// </summary>
        internal uint Transmit(byte[] frame, uint timeout, bool waitAnswer, bool acknowledge, out byte[] answer)
        {
            answer = null;
            bool acked = false;
            lock (received)
            {
                received.Clear();
                if (SyncWord == Lock.SyncWord || SyncWord == 0xFFFF)
                    Lock.Receive(frame, received);
                while (received.Count > 0 && answer == null)
                {
                    byte[] f = received.Dequeue();
                    bool isAck = f.Length == 3 && f[1] == PHY_ACK;
                    acked |= isAck;
                    if (!isAck || !waitAnswer)
                        answer = f;
                }
            }
            if (answer == null)
                Thread.Sleep((int)Math.Min(timeout, int.MaxValue));
            if (acknowledge && !acked)
                return ERR_PHY_ACK_TIMEOUT;
            if (answer == null && waitAnswer)
                return (uint)ErrorCodes.Failure_Timeout;
            return 0;
        }
    }

    /// <summary>The radio lock of the stand-in.</summary>
    internal class RadioLock
    {
        internal ushort SyncWord = 0xD391;
        private readonly byte[] key = new byte[16];
        private byte[] challenge = new byte[16];
        private readonly Dictionary<int, byte[]> memory = new Dictionary<int, byte[]>();
        private readonly byte[] eeprom = new byte[0x10000];
        private static readonly byte[] Version = { 0x01, 0x12, 0x26, 0x10 }; // dd mm yy, version 1.0 (002's Build_Version)
        private uint wakeUps, commands;
        // domcom4's set/get pairs (D/E, 68/78, U8/V8, H8/T8, Q8/R8, F/T): command -> its set command
        private static readonly Dictionary<byte, byte> Pairs = new Dictionary<byte, byte>
        {
            { 0x44, 0x44 }, { 0x45, 0x44 }, { 0xB6, 0xB6 }, { 0xB7, 0xB6 }, { 0xD5, 0xD5 }, { 0xD6, 0xD5 },
            { 0xC8, 0xC8 }, { 0xD4, 0xC8 }, { 0xD1, 0xD1 }, { 0xD2, 0xD1 }, { 0x46, 0x46 }, { 0x54, 0x46 },
        };
        private List<byte> command; // header (12 bytes) and data of a command coming in fragments
        private readonly Queue<byte[]> parts = new Queue<byte[]>(); // answer parts not yet asked for
        private readonly byte[] privateKey = new byte[32];

        [DllImport("vbntsvc5")]
        private static extern int DIALOGS_packPacket3([Out] byte[] resp, int respSize, byte[] routing, long utc, int cnt,
            byte timeout, byte type, byte[] data, int dataLen, byte[] typSnr);
        [DllImport("vbntsvc5")]
        private static extern int DIALOGS_CreatePublicFromPrivateKey([Out] byte[] pub, byte[] priv);

        internal RadioLock()
        {
            using (RandomNumberGenerator rng = RandomNumberGenerator.Create())
            {
                rng.GetBytes(privateKey);
                rng.GetBytes(key);
            }
        }

        /// <summary>Its identity from STKCOM2_LOCK, kept at the start of its memory: type, serial, installation.</summary>
        private string Identity()
        {
            string[] id = (Environment.GetEnvironmentVariable("STKCOM2_LOCK") ?? "47.0000D391,00000000").ToUpperInvariant().Replace(".", "").Split(',');
            string installation = id.Length > 1 ? id[1] : "FFFFFFFF";
            Hex(id[0] + installation, eeprom, 0);
            return installation;
        }

        /// <summary>The lock's wake-up broadcast (layout at the top of this file).</summary>
        internal byte[] Broadcast()
        {
            string installation = Identity();
            wakeUps++;
            byte secured = (byte)(installation == "FFFFFFFF" ? 0 : 1);
            byte[] routing = new byte[84];
            routing[0] = 1;
            Hex(installation, routing, 1);
            byte[] device = new byte[5];
            Array.Copy(eeprom, device, 5);
            string sn4 = BitConverter.ToString(eeprom, 3, 2).Replace("-", ""); // its sync word, as 002 (WaitForDeviceBroadcast4) expects it
            SyncWord = sn4 == "0000" ? (ushort)0x7FFF : sn4 == "5555" ? (ushort)0xD554 : sn4 == "AAAA" ? (ushort)0x2AA9 : Convert.ToUInt16(sn4, 16);
            byte[] data = new byte[63];
            data[0] = 0x61;
            data[1] = 61;
            Array.Copy(device, 0, data, 2, 5);
            byte[] pub = new byte[32];
            DIALOGS_CreatePublicFromPrivateKey(pub, privateKey);
            Array.Copy(pub, 0, data, 19, 32);
            data[51] = 1;
            data[60] = data[61] = data[62] = secured;
            byte[] packet = new byte[81];
            DIALOGS_packPacket3(packet, packet.Length, routing, 0, 0, 0, 0, data, data.Length, device);
            byte[] frame = new byte[89];
            frame[0] = 88;
            frame[1] = 0x80;
            frame[5] = (byte)SyncWord;
            frame[6] = (byte)(SyncWord >> 8);
            Array.Copy(packet, 0, frame, 8, packet.Length);
            return frame;
        }

        private static void Hex(string hex, byte[] buf, int at)
        {
            for (int i = 0; i + 1 < hex.Length && at + i / 2 < buf.Length; i += 2)
                buf[at + i / 2] = Convert.ToByte(hex.Substring(i, 2), 16);
        }

        internal void Receive(byte[] f, Queue<byte[]> send)
        {
            lock (this)
            {
                if (f.Length == 3 && f[0] == 2 && f[1] == (byte)CF.CF_SENDER)
                {
                    if (f[2] != 0xC1)
                        send.Enqueue(new byte[] { 2, StickStandIn.PHY_ACK, 1 });
                    else if (parts.Count > 0)
                        send.Enqueue(parts.Dequeue());
                    return;
                }
                if (!SOLTEDORCom2.IsFrame(0xFFFF, f) || f.Length != f[0] + 1)
                    return;
                byte seq;
                switch ((CF)f[8])
                {
                    case CF.CF_DATA_QUERY:
                    case CF.CF_DATA_QUERY_PAGE2:
                        command = new List<byte>(f);
                        seq = 1;
                        break;
                    case CF.CF_DATA_ANSWER:
                    case CF.CF_DATA_ANSWER_PAGE2:
                        command = new List<byte>(f);
                        send.Enqueue(new byte[] { 2, StickStandIn.PHY_ACK, 1 });
                        return;
                    case CF.CF_DATA_AFTERTHEQUERY_PAGE2:
                    case CF.CF_DATA_AFTERTHEQUERY:
                    case CF.CF_DATA_AFTERTHEQUERY_PAGE3:
                        if (command == null)
                            return;
                        for (int i = 12; i < f.Length; i++)
                            command.Add(f[i]);
                        seq = (byte)(f[8] == (byte)CF.CF_DATA_AFTERTHEQUERY_PAGE3 ? 3 : 2);
                        if (f[8] == (byte)CF.CF_DATA_AFTERTHEQUERY_PAGE2)
                        {
                            send.Enqueue(new byte[] { 2, StickStandIn.PHY_ACK, seq });
                            return;
                        }
                        break;
                    default:
                        return;
                }
                byte[] whole = command.ToArray();
                command = null;
                byte[] data = new byte[whole.Length - 12];
                Array.Copy(whole, 12, data, 0, data.Length);
                bool encrypted = (whole[4] & 1) != 0;
                byte[] payload = SOLTEDORCom2.ReadPayload(whole, data, key);
                if (payload == null)
                    return; // can't be read: no answer
                send.Enqueue(new byte[] { 2, StickStandIn.PHY_ACK, seq });
                Answer(whole, data, encrypted, payload, send);
            }
        }

        private void Answer(byte[] cmd, byte[] data, bool encrypted, byte[] payload, Queue<byte[]> send)
        {
            int block = cmd[10] | cmd[11] << 8;
            byte error = 0;
            byte[] answer = new byte[0];
            byte set;
            int at = Pairs.TryGetValue(cmd[7], out set) ? set << 16 | block : block;
            commands++;
            if (cmd[7] == (byte)STKComOps.CMD_AESChallengeParams && payload.Length == 16)
                Array.Copy(payload, key, 16);
            else if (cmd[7] == (byte)STKComOps.CMD_CGetChallenge && payload.Length == 0)
            {
                using (RandomNumberGenerator rng = RandomNumberGenerator.Create())
                    rng.GetBytes(challenge);
                answer = (byte[])challenge.Clone();
            }
            else if (cmd[7] == (byte)STKComOps.CMD_CGetChallenge)
            {
                byte[] expected = SOLTEDORCom2.Aes(key, null, challenge, true);
                error = (byte)(Convert.ToBase64String(expected) == Convert.ToBase64String(payload) ? 0 : 1);
                answer = new byte[] { 0 }; // no button press needed
            }
            else if (cmd[7] == 'N' || (cmd[7] == 'R' && payload.Length > 0)) // R with a payload: authentication
            {
                Identity();
                answer = new byte[cmd[7] == 'N' ? 9 : 5];
                Array.Copy(eeprom, answer, answer.Length);
            }
            else if (cmd[7] == 'O')
                answer = (byte[])key.Clone();
            else if (cmd[7] == 'Q')
                answer = Version;
            else if (cmd[7] == 0xB8) // 88
            {
                answer = new byte[8];
                BitConverter.GetBytes(wakeUps).CopyTo(answer, 0);
                BitConverter.GetBytes(commands).CopyTo(answer, 4);
            }
            else if (cmd[7] == 'C' && payload.Length == 3)
            {
                int addr = payload[0] | payload[1] << 8;
                answer = new byte[payload[2]];
                Array.Copy(eeprom, addr, answer, 0, Math.Min(answer.Length, eeprom.Length - addr));
            }
            else if (payload.Length > 0)
                memory[at] = payload;
            else if (memory.ContainsKey(at))
                answer = memory[at];

            int aesSeq = data.Length > 0 ? data[0] | data[1] << 8 : 0;
            byte[] frame = SOLTEDORCom2.BuildFrame(SyncWord, cmd[3], encrypted ? key : null, aesSeq, error, cmd[7], cmd[9], block, answer);
            // Split like STKCom4 splits commands: 50 data bytes a part, the rest in the last part.
            int n = frame[6];
            int count = frame.Length <= 62 ? 1 : frame.Length <= 110 ? 2 : 3;
            CF[] ids = count == 1 ? new[] { CF.CF_STATUS_ANSWER }
                : count == 2 ? new[] { CF.CF_DATA_ANSWER, CF.CF_DATA_AFTERTHEQUERY }
                : new[] { CF.CF_DATA_ANSWER_PAGE2, CF.CF_DATA_AFTERTHEQUERY_PAGE2, CF.CF_DATA_AFTERTHEQUERY_PAGE3 };
            parts.Clear();
            for (int i = 0; i < count; i++)
            {
                int len = count == 1 ? n : Math.Min(50, n - 50 * i);
                byte[] part = new byte[12 + len];
                Array.Copy(frame, part, 12);
                Array.Copy(frame, 12 + 50 * i, part, 12, len);
                part[0] = (byte)(11 + len);
                part[6] = (byte)len;
                part[8] = (byte)ids[i];
                if (i == 0)
                    send.Enqueue(part);
                else
                    parts.Enqueue(part);
            }
        }
    }
}
