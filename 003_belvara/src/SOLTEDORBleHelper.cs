using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace belvara
{
    /// <summary>
    /// Static helpers of the dongle: logging, byte array parts and the tunnelled BLE packets. A
    /// tunnelled packet is two header bytes (packet number from 1, packet count) and its data.
    /// </summary>
    public static class SOLTEDORBleHelper
    {
        public static void LoggerLog(string message)
        {
            Trace.WriteLine(message, "belvara");
        }

        public static void LoggerLog(string message, string category)
        {
            Trace.WriteLine(message, "belvara " + category);
        }

        public static void TracerLog(string message)
        {
            Trace.WriteLine(message, "belvara timing");
        }

        /// <summary>
        /// Returns a copy of take bytes from offset skip.
        /// </summary>
        public static byte[] GetPartOfArray(byte[] source, int skip, int take)
        {
            byte[] target = new byte[take];
            Buffer.BlockCopy(source, skip, target, 0, take);
            return target;
        }

        /// <summary>
        /// Returns a copy of the bytes from offset skip to the end.
        /// </summary>
        public static byte[] GetPartOfArray(byte[] source, int skip)
        {
            return GetPartOfArray(source, skip, source.Length - skip);
        }

        public static bool ByteArrayEquals(byte[] a, byte[] b)
        {
            if (a == null || b == null || a.Length != b.Length) return false;
            for (int i = 0; i < a.Length; i++)
            {
                if (a[i] != b[i]) return false;
            }
            return true;
        }

        /// <summary>
        /// True when every slot of a packet family has been received.
        /// </summary>
        public static bool CheckBlePacketsComplete(byte[][] packets)
        {
            foreach (byte[] packet in packets)
            {
                if (packet == null) return false;
            }
            return true;
        }

        /// <summary>
        /// Splits data into packets of at most maxDataLength data bytes, each led by its number
        /// (from 1) and the packet count.
        /// </summary>
        public static IEnumerable<byte[]> SplitByteArrayIntoBlePackets(byte[] data, int maxDataLength)
        {
            int count = (data.Length + maxDataLength - 1) / maxDataLength;
            for (int i = 0; i < count; i++)
            {
                int length = Math.Min(maxDataLength, data.Length - i * maxDataLength);
                byte[] packet = new byte[2 + length];
                packet[0] = (byte)(i + 1);
                packet[1] = (byte)count;
                Buffer.BlockCopy(data, i * maxDataLength, packet, 2, length);
                yield return packet;
            }
        }

        /// <summary>
        /// Joins the received slots in order. Slots that never arrived (null) are left out.
        /// </summary>
        public static byte[] MergeByteArraysToByteArray(byte[][] packets)
        {
            List<byte> merged = new List<byte>();
            foreach (byte[] packet in packets)
            {
                if (packet != null) merged.AddRange(packet);
            }
            return merged.ToArray();
        }
    }
}
