// Replacement for STKCom2.SOLTEDORCom2 of the radio stick library STKCom2.dll (outside code that can't be had):
// the coder of the PRO radio frames, with AES-128 from System.Security.Cryptography. Only the members 004 calls.
//
// Frame: 12-byte header + n data bytes. [0] length-1, [1..2] sync word (LE), [3] RF sequence number,
// [4] flags (bit0: data AES-encrypted), [5] error/delayed flag, [6] n, [7] command byte, [8] packet id (CF),
// [9] device type, [10..11] block number (LE). Data: n = 0, or n = 2 + 16*k: [0..1] AES sequence number (LE),
// then k blocks of 16 bytes holding [m][m payload bytes][zeros], AES-128-CBC encrypted when flags bit0 is set
// (IV = data[0], data[1], 14 zeros). Control frames are 3 bytes: [0] = 2, [1] = id, [2] = sequence/argument.
using System;
using System.Collections.Generic;
using System.Security.Cryptography;

namespace STKCom2
{
    public class SOLTEDORCom2
    {
        internal const uint ERR_WRONG_DATA = 0x3000101E; // STK_ERROR_WRONG_DATA_RECEIVED
        internal const uint ERR_PHYACK_INSTEAD = 0x30005000; // a PHY ack came instead of the data answer
        internal const uint ERR_DEVICE = 0x30001000; // | the lock's error number

        private List<byte> answerData = new List<byte>(); // data of the answer parts received so far
        private byte[] answerHeader;

        public string AESKey32 { get; set; } = "";
        public byte[] DeviceTypSNr { get; set; }
        public byte RFSequenceNr { get; set; }
        public int AESSequenceNr { get; set; }

        public void Build_PRO_RFChallengeCmd(ushort sync, byte[] buf)
        {
            Build(buf, sync, null, (byte)STKComOps.CMD_CGetChallenge, 0, new byte[0]);
        }

        public bool Check_PRO_RFChallengeAnswer(ushort sync, byte[] recvBuf, byte[] recvData, ref uint dwRes)
        {
            byte[] payload = ReadAnswer(sync, recvBuf, ref dwRes);
            if (payload == null)
                return false;
            if (payload.Length != 16)
            {
                dwRes = ERR_WRONG_DATA;
                return false;
            }
            Array.Copy(payload, recvData, 16);
            return true;
        }

        /// <summary>Answers the challenge with its AES-128 encryption under AESKey32 (no key: 16 zero bytes).</summary>
        public void Build_PRO_RFGoButtonCmd(ushort sync, byte[] challengeData, byte[] buf)
        {
            byte[] challenge = new byte[16];
            Array.Copy(challengeData, challenge, 16);
            Build(buf, sync, null, (byte)STKComOps.CMD_CGetChallenge, 0, Aes(Key(AESKey32) ?? new byte[16], null, challenge, true));
        }

        public bool Check_PRO_RFGoButtonAnswer(ushort sync, byte[] recvBuf, byte[] recvData, ref uint dwRes, ref bool needsButton)
        {
            byte[] payload = ReadAnswer(sync, recvBuf, ref dwRes);
            if (payload == null)
                return false;
            Array.Copy(payload, recvData, Math.Min(payload.Length, recvData.Length));
            needsButton = payload.Length > 0 && payload[0] != 0;
            return true;
        }

        public void Build_PRO_RFData0Cmd(byte cmd, byte blockNr, ushort sync, byte[] buf)
        {
            Build(buf, sync, null, cmd, blockNr, new byte[0]);
        }

        public bool Check_PRO_RFData0Answer(byte cmd, ushort sync, byte[] recvBuf, ref uint dwRes)
        {
            if (recvBuf[0] == 2)
            {
                dwRes = ERR_PHYACK_INSTEAD;
                return false;
            }
            if (ReadAnswer(sync, recvBuf, ref dwRes) == null)
                return false;
            if (recvBuf[7] != cmd)
            {
                dwRes = ERR_WRONG_DATA;
                return false;
            }
            return true;
        }

        /// <summary>Builds the command frame; the data is encrypted when AESKey32 holds a key (never the key parameters).</summary>
        public void Build_PRO_RFCommand(byte cmd, ushort sync, byte[] buf, byte[] data, int length)
        {
            byte[] payload = new byte[length];
            Array.Copy(data, payload, length);
            byte[] key = cmd == (byte)STKComOps.CMD_AESChallengeParams ? null : Key(AESKey32);
            Build(buf, sync, key, cmd, 0, payload);
        }

        /// <summary>
        /// Takes in one answer part. A first part (CF_STATUS_ANSWER, CF_DATA_ANSWER, CF_DATA_ANSWER_PAGE2) starts
        /// the answer, the others append their data; the last part fills recvData: [0] command, [1] error
        /// number, [2] payload length, [3..] payload.
        /// </summary>
        public bool Check_PRO_RFCmdAnswer(ushort sync, byte[] recvBuf, byte[] recvData, ref uint dwRes)
        {
            if (!IsFrame(sync, recvBuf))
            {
                dwRes = ERR_WRONG_DATA;
                return false;
            }
            bool last;
            switch ((CF)recvBuf[8])
            {
                case CF.CF_STATUS_ANSWER:
                case CF.CF_DATA_ANSWER:
                case CF.CF_DATA_ANSWER_PAGE2:
                    answerHeader = new byte[12];
                    Array.Copy(recvBuf, answerHeader, 12);
                    answerData.Clear();
                    last = recvBuf[8] == (byte)CF.CF_STATUS_ANSWER;
                    break;
                case CF.CF_DATA_AFTERTHEQUERY_PAGE2:
                    last = false;
                    break;
                case CF.CF_DATA_AFTERTHEQUERY:
                case CF.CF_DATA_AFTERTHEQUERY_PAGE3:
                    last = true;
                    break;
                default:
                    dwRes = ERR_WRONG_DATA;
                    return false;
            }
            if (answerHeader == null)
            {
                dwRes = ERR_WRONG_DATA;
                return false;
            }
            for (int i = 0; i < recvBuf[6]; i++)
                answerData.Add(recvBuf[12 + i]);
            if (!last)
                return true;

            byte[] payload = ReadPayload(answerHeader, answerData.ToArray(), Key(AESKey32));
            answerHeader = null;
            if (payload == null)
            {
                dwRes = ERR_WRONG_DATA;
                return false;
            }
            byte[] result = new byte[3 + payload.Length];
            result[0] = recvBuf[7];
            result[1] = recvBuf[5];
            result[2] = (byte)payload.Length;
            Array.Copy(payload, 0, result, 3, payload.Length);
            Array.Copy(result, recvData, Math.Min(result.Length, recvData.Length));
            dwRes = 0;
            return true;
        }

        /// <summary>Takes apart a frame the device sent by itself: proCmd = its command without the status bit 7.</summary>
        public bool Check_PRO_RFData(ushort sync, byte[] recvData, ref byte proCmd, ref byte[] sendData, ref uint dwRes)
        {
            if (!IsFrame(sync, recvData))
                return false; // not a PRO frame (e.g. a lock's broadcast): not for this handler, dwRes as it was
            byte[] payload = FramePayload(sync, recvData, ref dwRes);
            if (payload == null)
                return false;
            proCmd = (byte)(recvData[7] & 0x7F);
            sendData = payload;
            return true;
        }

        /// <summary>Answer to the device's init request: header and the first 6 bytes of its data, as they are.</summary>
        public void Build_PRO_RFInitAnswer1(ushort sync, byte[] buf, byte[] data)
        {
            Header(buf, sync, false, 0, CF.CF_STATUS_ANSWER, 0, 6);
            if (data != null)
                Array.Copy(data, 0, buf, 12, Math.Min(6, data.Length));
        }

        public void Build_PRO_RFStatusAnswer1(ushort sync, byte[] buf)
        {
            Header(buf, sync, false, 1, CF.CF_STATUS_ANSWER, 0, 0);
        }

        public void Build_PRO_RFEventAnswer1(ushort sync, byte[] buf)
        {
            Header(buf, sync, false, 3, CF.CF_STATUS_ANSWER, 0, 0);
        }

        /// <summary>The payload of a single data frame; null (and dwRes set) when it isn't one or can't be read.</summary>
        private byte[] FramePayload(ushort sync, byte[] buf, ref uint dwRes)
        {
            byte[] payload = null;
            if (IsFrame(sync, buf))
            {
                byte[] data = new byte[buf[6]];
                Array.Copy(buf, 12, data, 0, data.Length);
                payload = ReadPayload(buf, data, Key(AESKey32));
            }
            dwRes = payload == null ? ERR_WRONG_DATA : 0;
            return payload;
        }

        /// <summary>The payload of a single answer frame; null when it can't be read or tells of the device's error.</summary>
        private byte[] ReadAnswer(ushort sync, byte[] recvBuf, ref uint dwRes)
        {
            byte[] payload = FramePayload(sync, recvBuf, ref dwRes);
            if (payload != null && recvBuf[5] != 0)
            {
                dwRes = ERR_DEVICE | recvBuf[5];
                return null;
            }
            return payload;
        }

        private void Build(byte[] buf, ushort sync, byte[] key, byte cmd, int blockNr, byte[] payload)
        {
            byte devTyp = DeviceTypSNr != null && DeviceTypSNr.Length > 0 ? DeviceTypSNr[0] : (byte)0xFF;
            byte[] frame = BuildFrame(sync, RFSequenceNr, key, AESSequenceNr, 0, cmd, devTyp, blockNr, payload);
            Array.Copy(frame, buf, frame.Length);
        }

        private static void Header(byte[] buf, ushort sync, bool encrypted, byte cmd, CF packetId, int blockNr, int n)
        {
            buf[0] = (byte)(11 + n);
            buf[1] = (byte)sync;
            buf[2] = (byte)(sync >> 8);
            buf[4] = (byte)(encrypted ? 1 : 0);
            buf[5] = 0;
            buf[6] = (byte)n;
            buf[7] = cmd;
            buf[8] = (byte)packetId;
            buf[10] = (byte)blockNr;
            buf[11] = (byte)(blockNr >> 8);
        }

        /// <summary>A whole frame (before any split); packet id CF_DATA_QUERY up to 110 bytes, else CF_DATA_QUERY_PAGE2.</summary>
        internal static byte[] BuildFrame(ushort sync, byte rfSeq, byte[] key, int aesSeq, byte error, byte cmd, byte devTyp, int blockNr, byte[] payload)
        {
            byte[] data = new byte[0];
            if (payload.Length > 0)
            {
                byte[] blocks = new byte[(payload.Length + 16) / 16 * 16];
                blocks[0] = (byte)payload.Length;
                Array.Copy(payload, 0, blocks, 1, payload.Length);
                data = new byte[2 + blocks.Length];
                data[0] = (byte)aesSeq;
                data[1] = (byte)(aesSeq >> 8);
                if (key != null)
                    blocks = Aes(key, Iv(data), blocks, true);
                Array.Copy(blocks, 0, data, 2, blocks.Length);
            }
            byte[] frame = new byte[12 + data.Length];
            Header(frame, sync, key != null, cmd, frame.Length <= 110 ? CF.CF_DATA_QUERY : CF.CF_DATA_QUERY_PAGE2, blockNr, data.Length);
            frame[3] = rfSeq;
            frame[5] = error;
            frame[9] = devTyp;
            Array.Copy(data, 0, frame, 12, data.Length);
            return frame;
        }

        /// <summary>The payload of a frame's data; null when it can't be read (no key, bad length).</summary>
        internal static byte[] ReadPayload(byte[] header, byte[] data, byte[] key)
        {
            if (data.Length == 0)
                return new byte[0];
            if (data.Length < 18 || (data.Length - 2) % 16 != 0)
                return null;
            byte[] blocks = new byte[data.Length - 2];
            Array.Copy(data, 2, blocks, 0, blocks.Length);
            if ((header[4] & 1) != 0)
            {
                if (key == null)
                    return null;
                blocks = Aes(key, Iv(data), blocks, false);
            }
            if (blocks[0] >= blocks.Length)
                return null;
            byte[] payload = new byte[blocks[0]];
            Array.Copy(blocks, 1, payload, 0, payload.Length);
            return payload;
        }

        /// <summary>A data frame (not a control frame) whose length bytes agree, sent with this sync word (0xFFFF: any).</summary>
        internal static bool IsFrame(ushort sync, byte[] buf)
        {
            return buf != null && buf.Length >= 12 && buf[0] >= 11 && buf[0] + 1 <= buf.Length && buf[0] == 11 + buf[6]
                && (sync == 0xFFFF || (buf[1] | buf[2] << 8) == sync);
        }

        /// <summary>The 16-byte key of 32 hex characters; null when there is none.</summary>
        internal static byte[] Key(string aesKey32)
        {
            if (string.IsNullOrEmpty(aesKey32) || aesKey32.Length != 32)
                return null;
            byte[] key = new byte[16];
            for (int i = 0; i < 16; i++)
                key[i] = Convert.ToByte(aesKey32.Substring(2 * i, 2), 16);
            return key;
        }

        private static byte[] Iv(byte[] data)
        {
            byte[] iv = new byte[16];
            iv[0] = data[0];
            iv[1] = data[1];
            return iv;
        }

        /// <summary>AES-128 without padding: CBC with iv, ECB when iv is null.</summary>
        internal static byte[] Aes(byte[] key, byte[] iv, byte[] data, bool encrypt)
        {
            using (Aes aes = System.Security.Cryptography.Aes.Create())
            {
                aes.Key = key;
                aes.Mode = iv == null ? CipherMode.ECB : CipherMode.CBC;
                aes.IV = iv ?? new byte[16];
                aes.Padding = PaddingMode.None;
                using (ICryptoTransform t = encrypt ? aes.CreateEncryptor() : aes.CreateDecryptor())
                    return t.TransformFinalBlock(data, 0, data.Length);
            }
        }
    }
}
