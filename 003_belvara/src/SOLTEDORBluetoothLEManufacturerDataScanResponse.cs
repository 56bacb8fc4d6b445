/*
 * Decodes a scan-response manufacturer payload into a 12-byte CPU ID and a 7-byte transponder
 * GUID, each copied into a new array.
 */
using System;

namespace belvara
{
    public class SOLTEDORBluetoothLEManufacturerDataScanResponse
    {
        public byte[] CPUID { get; private set; } = new byte[12];
        public byte[]  TransponderGUID { get; private set; } = new byte[7];

        public bool FillFrom(byte[] responseData)
        {
            // Requires at least 12 + 7 = 19 bytes; bytes past offset 19 are ignored. Shorter input
            // returns false and keeps the defaults.
            if (responseData.Length >= (CPUID.Length+TransponderGUID.Length))
            {
                this.CPUID = GetPartOfArray(responseData, 0, 12);
                this.TransponderGUID = GetPartOfArray(responseData, 12, 7);
                return true;
            }

            return false;
        }
        private byte[] GetPartOfArray(byte[] source, int skip, int take)
        {
            byte[] target = new byte[take];
            Buffer.BlockCopy(source, skip, target, 0, take);

            return target;
        }
    }
}
