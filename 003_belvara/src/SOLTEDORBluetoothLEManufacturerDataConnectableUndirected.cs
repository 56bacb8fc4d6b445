/*
 * Decodes a fixed 10-byte manufacturer payload into device type, serial number, object ID and
 * tunnel service version. Each field is copied into a fresh array.
 */
using System;

namespace belvara
{
    public class SOLTEDORBluetoothLEManufacturerDataConnectableUndirected
    {
        public byte[] DeviceType { get; private set; } = new byte[1];
        public byte[] SerialNo { get; private set; } = new byte[4];
        public byte[] ObjectID { get; private set; } = new byte[4];
        public byte[] SOLTEDORTunnelServiceVersion { get; private set; } = new byte[1];

        public bool FillFrom(byte[] responseData)
        {
            // Requires an exact length of 1 + 4 + 4 + 1 = 10 bytes. Any other length returns false
            // and leaves the default zero arrays in place.
            if ((responseData.Length == 1 + SerialNo.Length + ObjectID.Length + SOLTEDORTunnelServiceVersion.Length))
            {
                this.DeviceType = GetPartOfArray(responseData, 0, 1);
                this.SerialNo = GetPartOfArray(responseData, 1, 4);
                this.ObjectID = GetPartOfArray(responseData, 5, 4);
                this.SOLTEDORTunnelServiceVersion = GetPartOfArray(responseData, 9, 1);

                return true;
            }
            return false;
        }

        /// <summary>
        /// Copies take bytes starting at offset skip into a new array.
        /// </summary>
        private byte[] GetPartOfArray(byte[] source, int skip, int take)
        {
            byte[] target = new byte[take];
            Buffer.BlockCopy(source, skip, target, 0, take);

            return target;
        }
    }
}
