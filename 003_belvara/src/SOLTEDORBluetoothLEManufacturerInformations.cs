/*
 * Holds the shared codes: advertising data type bytes, advertising packet type values, and the
 * manufacturer company identifier used with this device family.
 */
namespace belvara
{
    /// <summary>
    /// Each value is the type byte of an advertising data structure, and these values serve as keys
    /// into BleAdvertisementData.DataTags. Several names share one value (0x0E, 0x0F, 0x10 and
    /// 0x16), so turning such a number back into a name yields only one of its aliases.
    /// </summary>
    public enum BleDataType
    {
        Flags = 0x01,
        IncompleteListof16_bitServiceClassUUIDs = 0x02,
        CompleteListof16_bitServiceClassUUIDs = 0x03,
        IncompleteListof32_bitServiceClassUUIDs = 0x04,
        CompleteListof32_bitServiceClassUUIDs = 0x05,
        IncompleteListof128_bitServiceClassUUIDs = 0x06,
        CompleteListof128_bitServiceClassUUIDs = 0x07,
        ShortenedLocalName = 0x08,
        CompleteLocalName = 0x09,
        TxPowerLevel = 0x0A,
        ClassofDevice = 0x0D,
        SimplePairingHashC = 0x0E,
        SimplePairingHashC_192 = 0x0E,
        SimplePairingRandomizerR = 0x0F,
        SimplePairingRandomizerR_192 = 0x0F,
        DeviceID = 0x10,
        SecurityManagerTKValue = 0x10,
        SecurityManagerOutofBandFlags = 0x11,
        SlaveConnectionIntervalRange = 0x12,
        Listof16_bitServiceSolicitationUUIDs = 0x14,
        Listof128_bitServiceSolicitationUUIDs = 0x15,
        ServiceData = 0x16,
        ServiceData_16_bitUUID = 0x16,
        PublicTargetAddress = 0x17,
        RandomTargetAddress = 0x18,
        Appearance = 0x19,
        AdvertisingInterval = 0x1A,
        LEBluetoothDeviceAddress = 0x1B,
        LERole = 0x1C,
        SimplePairingHashC_256 = 0x1D,
        SimplePairingRandomizerR_256 = 0x1E,
        Listof32_bitServiceSolicitationUUIDs = 0x1F,
        ServiceData_32_bitUUID = 0x20,
        ServiceData_128_bitUUID = 0x21,
        LESecureConnectionsConfirmationValue = 0x22,
        LESecureConnectionsRandomValue = 0x23,
        URI = 0x24,
        IndoorPositioning = 0x25,
        TransportDiscoveryData = 0x26,
        LESupportedFeatures = 0x27,
        ChannelMapUpdateIndication = 0x28,
        PB_ADV  = 0x29,
        MeshMessage = 0x2A,
        MeshBeacon = 0x2B,

        /// <summary>
        /// The codes jump from 0x2B to 0x3D. An unnamed byte in that gap still casts to BleDataType
        /// but prints as a plain number.
        /// </summary>
        ThreeDInformationData = 0x3D,
        ManufacturerSpecificData = 0xFF
    }

    /// <summary>
    /// Only the even values 0, 2, 4 and 6 are named. Any other value cast to this enum matches no
    /// member.
    /// </summary>
    public enum BlePacketType
    {
        Connectable = 0,
        NonConnectable = 2,
        ScanResponse = 4,
        Discoverable = 6
    }

    public static class SOLTEDORBluetoothLEManufacturerInformations
    {
        /// <summary>
        /// Written in decimal here; its two bytes are what a manufacturer-specific data structure
        /// carries as the company identifier.
        /// </summary>
        public const ushort SOLTEDOR_ManufactorDataCompanyID = 1231;
    }
}
