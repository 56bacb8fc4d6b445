/*
 * Models one scanned Bluetooth LE advertiser. The constructor stores its address, its address type
 * and the parsed advertisement, and gives the identity fields placeholder arrays. The two Update
 * overloads then copy identity bytes from decoded scan-response and connectable-undirected
 * manufacturer payloads, and keep each payload object. Connection interval bounds come from the
 * advertisement only when it carries both the manufacturer-specific data tag and the slave
 * connection interval range tag. Otherwise they fall back to fixed defaults.
 */
using System;

namespace belvara
{
    public class SOLTEDORBluetoothLEDevice : IDOMDevice
    {
        public BgApiDriver.bd_addr BleAddress { get; set; }
        public int BleType { get; set; }

        public string Id { get; set; }
        public byte DeviceType { get; private set; } = 0x00;
        public byte[] SerialNo { get; private set; } = null;
        public byte[] CPUID { get; private set; } = null;
        public byte[] ObjectID { get; private set; } = null;
        public string Name { get; set; }
        public bool IsEnabled { get; private set; } = false;
        public SOLTEDORBluetoothLEManufacturerDataScanResponse SOLTEDORBluetoothLEManufacturerDataScanResponse { get; private set; } = null;
        public SOLTEDORBluetoothLEManufacturerDataConnectableUndirected SOLTEDORBluetoothLEManufacturerDataConnectableUndirected { get; private set; } = null;
        public BleAdvertisementData BleAdvertisementData { get; private set; } = null;

        public ushort ConnectionIntervalMin
        {
            get
            {
                // Requires a non-null advertisement. When both tags are present, the minimum is
                // the first two bytes of the range tag, decoded in host byte order: bytes 06 00 on
                // a little-endian host give 6.
                if(BleAdvertisementData.DataTags.ContainsKey(BleDataType.ManufacturerSpecificData) &&
                    BleAdvertisementData.DataTags.ContainsKey(BleDataType.SlaveConnectionIntervalRange))
                {
                    return BitConverter.ToUInt16(BleAdvertisementData.DataTags[BleDataType.SlaveConnectionIntervalRange], 0);
                }
                // Fallback minimum, returned whenever either tag is absent.
                return 6;
            }
        }
        public ushort ConnectionIntervalMax
        {
            get
            {
                if (BleAdvertisementData.DataTags.ContainsKey(BleDataType.ManufacturerSpecificData) &&
                   BleAdvertisementData.DataTags.ContainsKey(BleDataType.SlaveConnectionIntervalRange))
                {
                    // The maximum comes from bytes 2 and 3 of the same range tag, so the tag needs
                    // at least four bytes or BitConverter throws.
                    return BitConverter.ToUInt16(BleAdvertisementData.DataTags[BleDataType.SlaveConnectionIntervalRange], 2);
                }
                return 3200;
            }
        }

        /// <summary>
        /// CPUID and ObjectID start as zero-filled arrays of 8 and 4 bytes until an Update call
        /// replaces them. SerialNo stays null until a connectable-undirected payload arrives.
        /// </summary>
        public SOLTEDORBluetoothLEDevice(string bleAddress, BgApiDriver.bd_addr adress, int bType, BleAdvertisementData bleAdvertisementData)
        {
            Id = bleAddress;
            BleAddress = adress;
            BleType = bType;
            CPUID = new byte[8];
            ObjectID = new byte[4];
            BleAdvertisementData = bleAdvertisementData;
        }

        public void Update(SOLTEDORBluetoothLEManufacturerDataScanResponse manufacturerDataScanResponse)
        {
            // The device now shares the response's CPUID array reference, which FillFrom sized to
            // 12 bytes.
            this.CPUID = manufacturerDataScanResponse.CPUID;
            SOLTEDORBluetoothLEManufacturerDataScanResponse = manufacturerDataScanResponse;
        }

        public void Update(SOLTEDORBluetoothLEManufacturerDataConnectableUndirected manufacturerDataConnectableUndirected)
        {
            // Takes only the first byte, which assumes the payload was filled successfully; an
            // empty DeviceType array would throw here.
            this.DeviceType = manufacturerDataConnectableUndirected.DeviceType[0];
            this.SerialNo = manufacturerDataConnectableUndirected.SerialNo;
            this.ObjectID = manufacturerDataConnectableUndirected.ObjectID;
            this.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected = manufacturerDataConnectableUndirected;
        }
    }
}
