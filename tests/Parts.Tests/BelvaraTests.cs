using System.Linq;
using BgApiDriver;
using belvara;
using Xunit;

namespace Parts.Tests
{
    public class BelvaraTests
    {
        /// <summary>Raises the dongle's scan callback as the BGAPI receive path does.</summary>
        class ScanningDongle : SOLTEDORBleDongle
        {
            public ScanningDongle() : base("COM9") { }
            public void Scan(int packetType, byte lastAddressByte, params byte[] data)
            {
                var sender = new bd_addr { Address = new byte[] { 1, 2, 3, 4, 5, lastAddressByte } };
                ble_evt_gap_scan_response(new ble_msg_gap_scan_response_evt_t { packet_type = packetType, sender = sender, address_type = 0, data = data });
            }
        }

        [Fact]
        public void AdvertisementFieldsAreParsedAndGiveTheConnectionInterval()
        {
            // flags, interval range 16..32, manufacturer data, then a field longer than the rest
            var ad = BleAdvertisementData.CreateAdvertisementDataFromBytes(new byte[] { 2, 0x01, 6, 5, 0x12, 16, 0, 32, 0, 3, 0xFF, 0xCF, 0x04, 9, 0x09, 0x41 });
            Assert.Equal(3, ad.DataTags.Count);
            Assert.Equal(new byte[] { 6 }, ad.DataTags[BleDataType.Flags]);
            Assert.Equal(new byte[] { 0xCF, 0x04 }, ad.DataTags[BleDataType.ManufacturerSpecificData]);
            var device = new SOLTEDORBluetoothLEDevice("x", new bd_addr(), 0, ad);
            Assert.Equal(16, device.ConnectionIntervalMin);
            Assert.Equal(32, device.ConnectionIntervalMax);
            // without manufacturer data the advertised range is not trusted
            var plain = new SOLTEDORBluetoothLEDevice("y", new bd_addr(), 0, BleAdvertisementData.CreateAdvertisementDataFromBytes(new byte[] { 5, 0x12, 16, 0, 32, 0, 0, 0 }));
            Assert.Equal(6, plain.ConnectionIntervalMin);
            Assert.Equal(3200, plain.ConnectionIntervalMax);
        }

        [Fact]
        public void AdvertisementAndScanResponseOfOneAddressMakeOneDevice()
        {
            var dongle = new ScanningDongle();
            // connectable undirected: company id 1231 at 11..12, then type, serial, object id, version
            dongle.Scan(0, 7, 2, 0x01, 6, 5, 0x12, 6, 0, 0x80, 0x0C, 13, 0xFF, 0xCF, 0x04, 0x52, 1, 2, 3, 4, 5, 6, 7, 8, 1);
            // scan response: company id at 7..8, then CPU id (12) and transponder id (7)
            dongle.Scan(4, 7, new byte[] { 4, 0x09, 0x41, 0x42, 0x43, 22, 0xFF, 0xCF, 0x04 }.Concat(Enumerable.Range(100, 19).Select(i => (byte)i)).ToArray());
            // another maker's company id is ignored
            dongle.Scan(0, 8, 2, 0x01, 6, 5, 0x12, 6, 0, 0x80, 0x0C, 13, 0xFF, 0xD0, 0x04, 0x52, 1, 2, 3, 4, 5, 6, 7, 8, 1);

            var device = Assert.Single(dongle.test).Value;
            Assert.Equal("01-02-03-04-05-07", device.Id);
            Assert.Equal(0x52, device.DeviceType);
            Assert.Equal(new byte[] { 1, 2, 3, 4 }, device.SerialNo);
            Assert.Equal(new byte[] { 5, 6, 7, 8 }, device.ObjectID);
            Assert.Equal(Enumerable.Range(100, 12).Select(i => (byte)i), device.CPUID);
            Assert.Equal(Enumerable.Range(112, 7).Select(i => (byte)i), device.SOLTEDORBluetoothLEManufacturerDataScanResponse.TransponderGUID);
        }

        [Fact]
        public void ManufacturerDataNeedsItsLength()
        {
            var undirected = new SOLTEDORBluetoothLEManufacturerDataConnectableUndirected();
            Assert.False(undirected.FillFrom(new byte[11]));
            Assert.True(undirected.FillFrom(new byte[] { 9, 1, 2, 3, 4, 5, 6, 7, 8, 2 }));
            Assert.Equal(new byte[] { 2 }, undirected.SOLTEDORTunnelServiceVersion);
            var scan = new SOLTEDORBluetoothLEManufacturerDataScanResponse();
            Assert.False(scan.FillFrom(new byte[18]));
            Assert.True(scan.FillFrom(new byte[25]));
        }

        [Fact]
        public void TunnelledPacketsSplitAndMergeBack()
        {
            byte[] data = Enumerable.Range(1, 40).Select(i => (byte)i).ToArray();
            var packets = SOLTEDORBleHelper.SplitByteArrayIntoBlePackets(data, 18).ToList();
            Assert.Equal(new[] { 20, 20, 6 }, packets.Select(p => p.Length));
            Assert.Equal(new byte[] { 1, 3, 2, 3, 3, 3 }, packets.SelectMany(p => p.Take(2)));

            // the receiver puts each packet's data into the slot of its number
            var slots = new byte[packets[0][1]][];
            foreach (byte[] p in packets) slots[p[0] - 1] = SOLTEDORBleHelper.GetPartOfArray(p, 2);
            Assert.True(SOLTEDORBleHelper.CheckBlePacketsComplete(slots));
            Assert.Equal(data, SOLTEDORBleHelper.MergeByteArraysToByteArray(slots));

            slots[1] = null;
            Assert.False(SOLTEDORBleHelper.CheckBlePacketsComplete(slots));
            Assert.Equal(data.Take(18).Concat(data.Skip(36)), SOLTEDORBleHelper.MergeByteArraysToByteArray(slots));
        }
    }
}
