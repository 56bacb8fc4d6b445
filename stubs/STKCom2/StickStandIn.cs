// Device stand-in (not the real hardware): the CC1101 radio stick with one radio lock in reach, chosen by the
// port name "STANDIN" (STKCom2Dll.FindPortNameAndOpen; environment variable STKCOM2_PORT=STANDIN). The stick
// keeps the registers and PA table written to it; the lock hears frames sent on its sync word (0xD391) or on
// 0xFFFF, acknowledges them (PHY ack) and answers whole commands. The lock keeps what is written to it (the
// payload of a command, under its block number) and hands it back to a command without payload; command
// CMD_AESChallengeParams sets its AES key, CMD_CGetChallenge gives and checks a challenge.
using System;
using System.Collections.Generic;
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

        /// <summary>A frame received and not yet read, or null.</summary>
        internal byte[] Take()
        {
            lock (received)
                return received.Count > 0 ? received.Dequeue() : null;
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
        private byte[] key;
        private byte[] challenge = new byte[16];
        private readonly Dictionary<int, byte[]> memory = new Dictionary<int, byte[]>();
        private List<byte> command; // header (12 bytes) and data of a command coming in fragments
        private readonly Queue<byte[]> parts = new Queue<byte[]>(); // answer parts not yet asked for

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
            if (cmd[7] == (byte)STKComOps.CMD_AESChallengeParams && payload.Length == 16)
                key = payload;
            else if (cmd[7] == (byte)STKComOps.CMD_CGetChallenge && payload.Length == 0)
            {
                using (RandomNumberGenerator rng = RandomNumberGenerator.Create())
                    rng.GetBytes(challenge);
                answer = (byte[])challenge.Clone();
            }
            else if (cmd[7] == (byte)STKComOps.CMD_CGetChallenge)
            {
                byte[] expected = SOLTEDORCom2.Aes(key ?? new byte[16], null, challenge, true);
                error = (byte)(Convert.ToBase64String(expected) == Convert.ToBase64String(payload) ? 0 : 1);
                answer = new byte[] { 0 }; // no button press needed
            }
            else if (payload.Length > 0)
                memory[block] = payload;
            else if (memory.ContainsKey(block))
                answer = memory[block];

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
