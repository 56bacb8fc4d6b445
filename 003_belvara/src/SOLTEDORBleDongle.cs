/*
 * Scans for advertising devices over a serial BLE dongle driven through the BgApi base class,
 * filters them, connects to one, and tunnels byte payloads through two custom GATT
 * characteristics. The event overrides fill shared state: scan packets go into the `test`
 * dictionary, attribute discovery fills AttributeCientInformations, and sensor notifications fill
 * receivePacketsData. They also set the wait handles that the blocking command methods wait on.
 * The Output setter drives the whole chain: FindDevices, ConnectSoltedorTunnelingService (connect,
 * service read, attribute discovery, notification enable),
 * SendBytesThroughSoltedorTunnelingService, then WaitForResponseFromDevice. Input hands back the
 * merged reply once. A static field holds the instance that GetSOLTEDORBleDongleInstance returns.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO.Ports;
using System.Management;
using System.Threading;
using System.Diagnostics;
using BgApiDriver;


namespace belvara
{
    /// <summary>
    /// Dongle driver that keeps one connection at a time; all connection, discovery and reply state
    /// lives in instance fields shared between the command methods and the event overrides.
    /// </summary>
    public class SOLTEDORBleDongle : BgApi
    {
        #region fields
        // Service and Characteristic configurations
        static byte[] PrimaryServiceUuid = { 0x00, 0x28 };
        /// <summary>
        /// Compared with discovered attribute UUIDs, which ble_evt_attclient_find_information_found
        /// reverses before storing, so this array uses that reversed byte order.
        /// </summary>
        static byte[] CollectorCharacteristicUuid = { 0xCF, 0x05, 0x89, 0x4C, 0x26, 0x33, 0x4D, 0x1C, 0x90, 0x3B, 0xB6, 0x29, 0x35, 0xF7, 0x8F, 0x84 };
        /// <summary>
        /// Compared the same way as CollectorCharacteristicUuid, against reversed UUIDs from
        /// attribute discovery; a match sets CharacteristicSensorHandle.
        /// </summary>
        static byte[] SensorCharacteristicUuid = { 0x67, 0xC8, 0xF7, 0xDA, 0x28, 0xA8, 0x44, 0x47, 0x88, 0xFE, 0x9B, 0x83, 0x05, 0x86, 0xF0, 0x4B };
        /// <summary>
        /// Written into each characteristic's client configuration descriptor; the little-endian
        /// value 0x0001 enables notifications under the Bluetooth GATT standard.
        /// </summary>
        static byte[] ClientCharacteristicConfigurationNotify = { 0x01, 0x00 };
        /// <summary>
        /// Descriptor UUID 0x2902 in reversed byte order, matching how discovered UUIDs are stored
        /// after Array.Reverse.
        /// </summary>
        static byte[] ClientCharacteristicConfigurationUuid = { 0x29, 0x02 };
        /// <summary>
        /// A FilterWakeUpCardUIDs entry equal to this array matches every device that has both
        /// advertisement parts.
        /// </summary>
        static byte[] DefaultWakeupCard = { 0xff, 0xff, 0xff, 0xff, 0xff, 0xff, 0xff };
        /// <summary>
        /// Sentinel compared with a device's TransponderGUID; a device whose GUID equals it must
        /// also pass the device type check, plus the serial check when a serial filter is set.
        /// </summary>
        static byte[] NoWakeupCard = new byte[7];   //evaluates to { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, }

        /// <summary>
        /// Added to every wait timeout in the class; zero unless SetTimeoutOffset changes it.
        /// </summary>
        int testTimeoutoffset = 0;

        // Connection data
        private int ConnectionHandle = -1; // = connection
        /// <summary>
        /// Handle of the collector characteristic; stays -1 until discovery finds it and goes back
        /// to -1 on disconnect, so -1 means not available.
        /// </summary>
        private int CharacteristicCollectorHandle = -1; // = atthandle
        /// <summary>
        /// Same -1 rule as the collector handle; notifications on this handle feed
        /// HandleSensorData.
        /// </summary>
        private int CharacteristicSensorHandle = -1; // = atthandle
        /// <summary>
        /// Appended by find_information events in discovery order and cleared before each
        /// discovery; SearchClientCharactaristicConfiguration depends on that order.
        /// </summary>
        private List<SOLTEDORBleDongleAttributeCientInformation> AttributeCientInformations = new List<SOLTEDORBleDongleAttributeCientInformation>();
        /// <summary>
        /// Incremented on each hardware soft timer event.
        /// </summary>
        private int NumTimerCalls { get; set; }
        /// <summary>
        /// Set before a connection attempt starts and cleared when the disconnect event for the
        /// current handle arrives.
        /// </summary>
        private SOLTEDORBluetoothLEDevice ConnectedDevice;

        // data transportation helper
        private bool firstPacket;
        /// <summary>
        /// True when a sensor packet's number equals its total count, which ends a packet family.
        /// </summary>
        private bool lastPacket;
        /// <summary>
        /// Merged reply bytes; the Output setter fills it, and reading Input empties it.
        /// </summary>
        private byte[] inputValue;
        /// <summary>
        /// Private copy of the last payload given to Output; a repeated send reuses it.
        /// </summary>
        private byte[] outputValue;
        /// <summary>
        /// Verdict on the current packet family; set true by the 00 00 terminator packet or by
        /// CheckBlePacketsComplete.
        /// </summary>
        private bool receivePacketsComplete;
        /// <summary>
        /// One slot per packet of the current family, indexed by packet number minus one and sized
        /// from the first packet's total count.
        /// </summary>
        private byte[][] receivePacketsData = new byte[0][];

        /// <summary>
        /// Scan results keyed by the sender address as formatted by BitConverter.ToString;
        /// FindDevices replaces the dictionary on each call.
        /// </summary>
        public Dictionary<string, SOLTEDORBluetoothLEDevice> test = new Dictionary<string, SOLTEDORBluetoothLEDevice>();
        #endregion

        #region events
        /// <summary>
        /// Auto-reset: the connection status event releases exactly one Connect wait.
        /// </summary>
        private AutoResetEvent ConnectEvent = new AutoResetEvent(false);
        /// <summary>
        /// Auto-reset and shared by the service read, attribute discovery and descriptor writes;
        /// these run one after another, so each completion releases the step waiting at that
        /// moment.
        /// </summary>
        private AutoResetEvent ProcedureCompleteEvent = new AutoResetEvent(false);
        /// <summary>
        /// Manual-reset, so an acknowledgement that arrives before the wait begins is still seen;
        /// SendBytesThroughSoltedorTunnelingService resets it before writing.
        /// </summary>
        private ManualResetEvent ReceiveAcknowledgementEvent = new ManualResetEvent(false);
        /// <summary>
        /// Signalled when the disconnect event for the current handle arrives; Disconnect waits on
        /// it after each disconnect command.
        /// </summary>
        private AutoResetEvent DisconnectEvent = new AutoResetEvent(false);
        /// <summary>
        /// Manual-reset: once set, every later wait passes at once until Reset, so each exchange
        /// resets it before sending.
        /// </summary>
        private ManualResetEvent ResponseReceivedCompleteEvent = new ManualResetEvent(false);
        /// <summary>
        /// Signalled by the thread-pool item after it writes the confirmation for a
        /// device-initiated request.
        /// </summary>
        private AutoResetEvent AcknowledgedRequestEvent = new AutoResetEvent(false);

        #region connection data
        /// <summary>
        /// Taken from bit 6 of byte 12 of a family's first packet: true when that bit is clear. It
        /// decides whether the family is confirmed at once or checked for completeness.
        /// </summary>
        private bool isDeviceRequest;
        /// <summary>
        /// Set by the connection status event; cleared by the matching disconnect event and at the
        /// end of Disconnect.
        /// </summary>
        private bool DeviceIsConnected { get; set; }
        #endregion

        /// <summary>
        /// filter for the FindDevices() method
        /// </summary>
        public List<byte[]> FilterWakeUpCardUIDs { get; set; }
        /// <summary>
        /// filter for the FindDevices() method
        /// </summary>
        public byte[] FilterCPUID { get; set; }
        /// <summary>
        /// filter for the FindDevices() method
        /// </summary>
        public byte[] FilterDeviceType { get; set; }
        /// <summary>
        /// filter for the FindDevices() method
        /// </summary>
        public byte[] FilterDeviceSerialNumber { get; set; }
        #endregion

        /// <summary>
        /// Passes the port name to BgApi and records it in ComPort.
        /// </summary>
        public SOLTEDORBleDongle(string comPort)
            : base(comPort)
        {
            // Kept so callers can read which port this instance uses.
            ComPort = comPort;
            // Any direct construction replaces the instance returned by
            // GetSOLTEDORBleDongleInstance.
            soltedorBleDongle = this;
        }

        /// <summary>
        /// Cached instance; the constructor overwrites it, so it always refers to the most recently
        /// constructed dongle.
        /// </summary>
        private static SOLTEDORBleDongle soltedorBleDongle = null;
        /// <summary>
        /// Returns the cached instance if there is one. Otherwise it creates one only when a
        /// matching USB device exists and at least one listed port opened, and returns null when
        /// either check fails. Example: wanted "COM5" with ports ["COM3","COM7"] picks COM3, and
        /// wanted "COM7" picks COM7.
        /// </summary>
        public static SOLTEDORBleDongle GetSOLTEDORBleDongleInstance(string wantedComPort = "")
        {
            if (soltedorBleDongle == null)
            {
                if (BLEDongleExist())
                {
                    // Keeps this initial value when no port is chosen, and the check below then
                    // creates nothing.
                    string comPort = "COM0";
                    List<string> comPorts = BLEDongleGetSerialPorts();
                    if (comPorts.Contains(wantedComPort))
                    {
                        comPort = wantedComPort;
                    }
                    else if (comPorts.Count >= 1)
                    {
                        comPort = comPorts[0];
                    }
                    if (comPort != "COM0")
                    {
                        soltedorBleDongle = new SOLTEDORBleDongle(comPort);
                    }
                }
            }
            return soltedorBleDongle;
        }

        /// <summary>
        /// Runs a fixed-length active scan and returns the devices that pass the filter properties.
        /// Empty is returned when ending the scan procedure reports a non-zero result or when
        /// nothing was seen.
        /// </summary>
        public List<SOLTEDORBluetoothLEDevice> FindDevices()
        {

            int sgap_scan_interval = 180;
            int sgap_scan_window = 180;
            // Active scanning makes devices send scan responses, which carry the second
            // manufacturer data block a device needs in order to be returned.
            int sgap_scan_active = 1;
            int numberOfRequestedWakeupCards = 0;
            List<SOLTEDORBluetoothLEDevice> devicesFound = new List<SOLTEDORBluetoothLEDevice>();

            // Drops any open connection first, so the scan starts from an unconnected dongle.
            if (DeviceIsConnected)
            {
                Disconnect();
            }

            // empty devices list
            test = new Dictionary<string, SOLTEDORBluetoothLEDevice>();

            // Ends any procedure still running, so the scan parameters and the discover command
            // are accepted.
            ble_cmd_gap_end_procedure();
            ble_cmd_connection_get_status(0);
            ble_cmd_gap_set_scan_parameters(sgap_scan_interval, sgap_scan_window, sgap_scan_active);
            ble_cmd_gap_discover(1);
            // Scan response events arriving during this sleep fill `test` through
            // ProcessScanResponse.
            Thread.Sleep(150);
            
            // Stops the scan; the results are evaluated only when this reports zero.
            BgApiEventResponse result = ble_cmd_gap_end_procedure();
            if (result.result == 0)
            {
                numberOfRequestedWakeupCards += test.Count;
                if (numberOfRequestedWakeupCards > 0)
                {
                    Thread.Sleep((int)(500 * 0.50));
                    SOLTEDORBleHelper.LoggerLog(string.Format("Found {0}", test.Count));
                    foreach (KeyValuePair<string, SOLTEDORBluetoothLEDevice> kv in test)
                    {
                        SOLTEDORBleHelper.LoggerLog("###################################################");
                        SOLTEDORBleHelper.LoggerLog("findDevices - BLE Address: " + kv.Key + " ");
                        if (kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected != null)
                        {
                            SOLTEDORBleHelper.LoggerLog("findDevices - DeviceType.SerialNumber: " + BitConverter.ToString(kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected.DeviceType) + "." + BitConverter.ToString(kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected.SerialNo) + " ");
                            SOLTEDORBleHelper.LoggerLog("findDevices - ObjectID: " + BitConverter.ToString(kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected.ObjectID) + " ");
                            SOLTEDORBleHelper.LoggerLog("findDevices - SOLTEDORTunnelServiceVersion: " + BitConverter.ToString(kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected.SOLTEDORTunnelServiceVersion) + " ");
                        }
                        else
                        {
                            SOLTEDORBleHelper.LoggerLog("findDevices - SOLTEDORBluetoothLEManufacturerDataConnectableUndirected is NULL");
                        }
                        if (kv.Value.SOLTEDORBluetoothLEManufacturerDataScanResponse != null)
                        {
                            SOLTEDORBleHelper.LoggerLog("findDevices - CPUID: " + BitConverter.ToString(kv.Value.SOLTEDORBluetoothLEManufacturerDataScanResponse.CPUID) + " ");
                            SOLTEDORBleHelper.LoggerLog("findDevices - TransponderGUID: " + BitConverter.ToString(kv.Value.SOLTEDORBluetoothLEManufacturerDataScanResponse.TransponderGUID) + " ");
                        }
                        else
                        {
                            SOLTEDORBleHelper.LoggerLog("findDevices - SOLTEDORBluetoothLEManufacturerDataScanResponse is NULL");
                        }
                        SOLTEDORBleHelper.LoggerLog("###################################################");

                        // A device missing either manufacturer block is never returned. Filters
                        // are tried in priority order: wake-up card list, then CPU id, then device
                        // type; with none set, every such device is returned.
                        if (kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected != null && kv.Value.SOLTEDORBluetoothLEManufacturerDataScanResponse != null)
                        {
                            if (FilterWakeUpCardUIDs != null && FilterWakeUpCardUIDs.Count > 0)
                            {
                                if (kv.Value.SOLTEDORBluetoothLEManufacturerDataScanResponse != null)
                                {
                                    // Each matching entry adds the device again, so a list holding
                                    // both the all-ones entry and the device's own TransponderGUID
                                    // returns that device twice.
                                    foreach (byte[] WakeUpCardUID in FilterWakeUpCardUIDs)
                                    {
                                        if (AreByteArraysEquals(DefaultWakeupCard, WakeUpCardUID))
                                        {
                                            // any card uidi is given, then add the device
                                            devicesFound.Add(kv.Value);
                                        }
                                        else if (AreByteArraysEquals(kv.Value.SOLTEDORBluetoothLEManufacturerDataScanResponse.TransponderGUID, WakeUpCardUID))
                                        {
                                            // The matched GUID is the sentinel, so the device type
                                            // must match too; a null FilterDeviceType never
                                            // matches, because AreByteArraysEquals returns false
                                            // for null.
                                            if (AreByteArraysEquals(kv.Value.SOLTEDORBluetoothLEManufacturerDataScanResponse.TransponderGUID, NoWakeupCard))
                                            {
                                                // also check whether the serial number of the device matches
                                                if (FilterDeviceSerialNumber != null)
                                                {
                                                    if (AreByteArraysEquals(kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected.DeviceType, FilterDeviceType) && AreByteArraysEquals(kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected.SerialNo, FilterDeviceSerialNumber))
                                                    {
                                                        devicesFound.Add(kv.Value);
                                                    }
                                                }
                                                else if (AreByteArraysEquals(kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected.DeviceType, FilterDeviceType))
                                                {
                                                    devicesFound.Add(kv.Value);
                                                }
                                            }
                                            else
                                            {
                                                // A real, non-sentinel GUID that equals the list
                                                // entry is enough on its own.
                                                devicesFound.Add(kv.Value);
                                            }
                                        }
                                    }
                                }
                            }
                            else if (FilterCPUID != null)
                            {
                                // CPU id filter applies only when the wake-up list is null or
                                // empty.
                                if (kv.Value.SOLTEDORBluetoothLEManufacturerDataScanResponse != null && AreByteArraysEquals(kv.Value.SOLTEDORBluetoothLEManufacturerDataScanResponse.CPUID, FilterCPUID))
                                {
                                    devicesFound.Add(kv.Value);
                                }
                            }
                            else if (FilterDeviceType != null)
                            {
                                if (kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected != null)
                                {
                                    if (FilterDeviceSerialNumber != null)
                                    {
                                        // With a serial filter set, both device type and serial
                                        // number must match exactly, in length and content.
                                        if (AreByteArraysEquals(kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected.DeviceType, FilterDeviceType) && AreByteArraysEquals(kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected.SerialNo, FilterDeviceSerialNumber))
                                        {
                                            devicesFound.Add(kv.Value);
                                        }
                                    }
                                    else if (AreByteArraysEquals(kv.Value.SOLTEDORBluetoothLEManufacturerDataConnectableUndirected.DeviceType, FilterDeviceType))
                                    {
                                        devicesFound.Add(kv.Value);
                                    }
                                }
                            }
                            else
                            {
                                devicesFound.Add(kv.Value);
                            }
                        }
                    }
                }
                else
                {
                    SOLTEDORBleHelper.LoggerLog("No device found");
                }
            }

            return devicesFound;
        }

        #region ble_evt_handler_callbacks

        /// <summary>
        /// Counts timer ticks only; no other shown method reads the count.
        /// </summary>
        protected override void ble_evt_hardware_soft_timer(ble_msg_hardware_soft_timer_evt_t arg)
        {
            NumTimerCalls++;
        }

        /// <summary>
        /// Routes every scan packet into ProcessScanResponse, which keeps the `test` dictionary
        /// current.
        /// </summary>
        protected override void ble_evt_gap_scan_response(ble_msg_gap_scan_response_evt_t arg)
        {
            ProcessScanResponse(arg);
        }

        protected override void ble_evt_connection_status(ble_msg_connection_status_evt_t arg)
        {
            ProcessConnectionStatus(arg);
        }

        protected override void ble_evt_connection_disconnected(ble_msg_connection_disconnected_evt_t arg)
        {
            ProcessConnectionDisconnected(arg);
        }

        /// <summary>
        /// Notifications are dropped while not connected. Otherwise they are routed by attribute
        /// handle, and values for any other handle are ignored.
        /// </summary>
        protected override void ble_evt_attclient_attribute_value(ble_msg_attclient_attribute_value_evt_t arg)
        {
            if (!DeviceIsConnected)
            {
                SOLTEDORBleHelper.LoggerLog("Ignored Event, because currently not connected.");
                return;
            }

            if (arg.atthandle == CharacteristicCollectorHandle)
            {
                HandleCollectorData(arg.value);
            }
            else if (arg.atthandle == CharacteristicSensorHandle)
            {
                HandleSensorData(arg.value);
            }
        }

        /// <summary>
        /// Releases whichever discovery or descriptor-write step is waiting on
        /// ProcedureCompleteEvent.
        /// </summary>
        protected override void ble_evt_attclient_procedure_completed(ble_msg_attclient_procedure_completed_evt_t arg)
        {
            ProcedureCompleteEvent.Set();
        }

        protected override void ble_evt_attclient_find_information_found(ble_msg_attclient_find_information_found_evt_t arg)
        {
            // Reverses the UUID in place before storing it, so comparisons with the class's UUID
            // constants line up.
            Array.Reverse(arg.uuid);
            SOLTEDORBleDongleAttributeCientInformation attributeHandleResult = new SOLTEDORBleDongleAttributeCientInformation
            {
                UUID = arg.uuid,
                CharacteristicHandle = arg.chrhandle,
                ConnectionHandle = arg.connection
            };
            // Appended in arrival order; SearchClientCharactaristicConfiguration takes the first
            // descriptor after a characteristic from this order.
            AttributeCientInformations.Add(attributeHandleResult);
        }
        #endregion

        #region bleEventHandlerCallbackProcessings
        /// <summary>
        /// A collector notification whose first byte is 0x0f acknowledges a sent payload; any other
        /// value is only logged.
        /// </summary>
        private void HandleCollectorData(byte[] value)
        {
            SOLTEDORBleHelper.LoggerLog(string.Format("Collector Packet Collected."));

            if (value != null && value.Length > 0 && value[0] == 0x0f)
            {
                ReceiveAcknowledgementEvent.Set();
            }
        }

        /// <summary>
        /// Each sensor packet is [number, total, payload...] with a 1-based number. Example for
        /// three packets: [01 03 ...] allocates three slots, [02 03 ...] fills slot 1, and [03 03
        /// ...] fills slot 2 and ends the family because 3 equals 3.
        /// </summary>
        private void HandleSensorData(byte[] value)
        {
            SOLTEDORBleHelper.LoggerLog("Antwort vom CharacteristicSensorHandle empfangen!");
            if (value == null || value.Length < 2)
            {
                SOLTEDORBleHelper.LoggerLog("Ignored Sensor Packet, because it is too short.");
                return;
            }
            SOLTEDORBleHelper.LoggerLog(string.Format("Sensor Packet Collected. " + BitConverter.ToString(value)));

            // A 00 00 header marks the exchange complete without any payload and wakes the waiting
            // sender.
            if (value[0] == 0x00 && value[1] == 0x00)
            {
                receivePacketsComplete = true;
                ResponseReceivedCompleteEvent.Set();
                return;
            }
            // A first packet must reach byte 12, because the request flag is read from there.
            if (value[0] == 0x01 && value.Length < 13)
            {
                SOLTEDORBleHelper.LoggerLog("Ignored Sensor Packet, because the first packet is too short.");
                return;
            }
            // Strips the two header bytes; only the payload is stored.
            byte[] arr = new byte[value.Length - 2];
            Buffer.BlockCopy(value, 2, arr, 0, arr.Length);

            firstPacket = (value[0] == 0x01);
            lastPacket = (value[0] == value[1]);

            if (firstPacket)
            {
                isDeviceRequest = !IsBitSet(value[12], 6);
                if (isDeviceRequest && value[7] == 0x52) { // JUST FOR TESTING
                    isDeviceRequest = false;
                }
                // A new first packet discards any family still being collected.
                receivePacketsData = new byte[value[1]][];
                receivePacketsComplete = false;
            }
            // Packet number 0 or above the total is dropped. A non-first packet that comes before
            // any first packet is also dropped, because the slot array is then empty.
            if (value[0] == 0x00 || value[0] > receivePacketsData.Length)
            {
                SOLTEDORBleHelper.LoggerLog(string.Format("Ignored Sensor Packet with number {0} of {1}.", value[0], receivePacketsData.Length));
                return;
            }
            // A repeated packet number overwrites the earlier slot.
            receivePacketsData[value[0] - 1] = arr;

            SOLTEDORBleHelper.LoggerLog(string.Format("Packet is first = {0} Packet is last = {1} packets count = {2}", firstPacket, lastPacket, value[1]));
            if (lastPacket) // last packet of the packet family is reached. time to verify packets.
            {
                //handle Device "data request"
                if (isDeviceRequest)
                {
                    // The confirmation write runs on a pool thread. This handler waits up to 1000
                    // ms for it and then signals completion whether or not that wait succeeded.
                    ThreadPool.QueueUserWorkItem(state =>
                    {
                        SendPacketConfirmation();
                        AcknowledgedRequestEvent.Set();
                    });
                    AcknowledgedRequestEvent.WaitOne(1000); // wait for 1000ms
                    //then set mainthread Event outpside of this thread with no timeout 
                    ResponseReceivedCompleteEvent.Set();      
                }
                else
                {
                    // Non-request families are judged by CheckBlePacketsComplete, and
                    // WaitForResponseFromDevice then confirms or rejects them from this flag.
                    receivePacketsComplete = SOLTEDORBleHelper.CheckBlePacketsComplete(receivePacketsData);
                    ResponseReceivedCompleteEvent.Set();
                }
            }
        }

        /// <summary>
        /// BitArray numbers bits from the least significant bit, so position 6 tests mask 0x40.
        /// </summary>
        private bool IsBitSet(byte b, byte nPos)
        {
            BitArray myBitArray = new BitArray(new byte[] { b });
            return myBitArray[nPos];
        }

        /// <summary>
        /// Reads the company id with BitConverter.ToUInt16: bytes 11–12 for connectable
        /// advertisements, with data from byte 13, and bytes 7–8 for scan responses, with data from
        /// byte 9. The length checks guarantee both id bytes exist. The first packet from an
        /// address creates the entry and later packets update it.
        /// </summary>
        private void ProcessScanResponse(ble_msg_gap_scan_response_evt_t arg)
        {
            // Lets the base class handle the event before this class parses it.
            base.ble_evt_gap_scan_response(arg);
            string keyBleAddress = BitConverter.ToString(arg.sender.Address);

            if ((arg.data == null) || arg.data.Length == 0)
            {
                SOLTEDORBleHelper.LoggerLog("Ignore Advertisement. No Data.");
                return;
            }

            // Parsed for every packet but used only when an entry is created, so a device keeps
            // the advertisement data of its first recognised packet.
            BleAdvertisementData blead = BleAdvertisementData.CreateAdvertisementDataFromBytes(arg.data);

            BlePacketType packetType = (BlePacketType)arg.packet_type;
            if (packetType == BlePacketType.Connectable)
            {
                if (arg.data.Length > 12 && (BitConverter.ToUInt16(SOLTEDORBleHelper.GetPartOfArray(arg.data, 11, 2), 0) == SOLTEDORBluetoothLEManufacturerInformations.SOLTEDOR_ManufactorDataCompanyID))
                {
                    SOLTEDORBluetoothLEManufacturerDataConnectableUndirected connectableUndirected = new SOLTEDORBluetoothLEManufacturerDataConnectableUndirected();
                    connectableUndirected.FillFrom(SOLTEDORBleHelper.GetPartOfArray(arg.data, 13));
                    if (!test.ContainsKey(keyBleAddress))
                    {
                        SOLTEDORBluetoothLEDevice device = new SOLTEDORBluetoothLEDevice(keyBleAddress, arg.sender, arg.address_type, blead);
                        test.Add(keyBleAddress, device);
                    }
                    test[keyBleAddress].Update(connectableUndirected);
                }
            }
            else if (packetType == BlePacketType.ScanResponse)
            {
                if (arg.data.Length > 8 && (BitConverter.ToUInt16(SOLTEDORBleHelper.GetPartOfArray(arg.data, 7, 2), 0) == SOLTEDORBluetoothLEManufacturerInformations.SOLTEDOR_ManufactorDataCompanyID))
                {
                    SOLTEDORBluetoothLEManufacturerDataScanResponse scanResponse = new SOLTEDORBluetoothLEManufacturerDataScanResponse();
                    scanResponse.FillFrom(SOLTEDORBleHelper.GetPartOfArray(arg.data, 9));
                    if (!test.ContainsKey(keyBleAddress))
                    {
                        SOLTEDORBluetoothLEDevice device = new SOLTEDORBluetoothLEDevice(keyBleAddress, arg.sender, arg.address_type, blead);
                        test.Add(keyBleAddress, device);
                    }
                    test[keyBleAddress].Update(scanResponse);
                }
            }
        }

        /// <summary>
        /// Any status event counts as connected and stores its connection handle; Connect returns
        /// that stored handle.
        /// </summary>
        private void ProcessConnectionStatus(ble_msg_connection_status_evt_t arg)
        {
            ConnectionHandle = arg.connection;
            DeviceIsConnected = true;
            ConnectEvent.Set();
        }

        /// <summary>
        /// Only a disconnect for the current handle clears state. Reason 0 is logged as a local
        /// disconnect, and any other value is logged as a number.
        /// </summary>
        private void ProcessConnectionDisconnected(ble_msg_connection_disconnected_evt_t arg)
        {
            SOLTEDORBleHelper.LoggerLog(string.Format("Connection: {0}", arg.connection));
            if (arg.reason == 0)
            {
                SOLTEDORBleHelper.LoggerLog(string.Format("Disconnected by local user."));
            }
            else
            {
                SOLTEDORBleHelper.LoggerLog(string.Format("Disconnected with Reason {0}", arg.reason));
            }
            // Handles are reset so stale values are not used for writes after reconnecting.
            if (arg.connection == ConnectionHandle)
            {
                ConnectionHandle = -1;
                DeviceIsConnected = false;
                DisconnectEvent.Set();
                CharacteristicCollectorHandle = -1;
                CharacteristicSensorHandle = -1;
                ConnectedDevice = null;
            }
        }
        #endregion

        #region helperMethodes
        /// <summary>
        /// Queries Windows Management Instrumentation for Plug and Play entities whose DeviceID
        /// starts with a fixed USB identifier prefix; true when at least one exists.
        /// </summary>
        private static bool BLEDongleExist()
        {
            int hitCountBLEDongle = 0;
            ManagementObjectCollection objectCollection;

            using (ManagementObjectSearcher searcher = new ManagementObjectSearcher(
                @"SELECT * FROM Win32_PnPEntity where DeviceID Like ""USB\\VID_2458&PID_0001%"""))
            {
                objectCollection = searcher.Get();
            }
            foreach (ManagementObject obj in objectCollection)
            {
                hitCountBLEDongle++;
            }
            objectCollection.Dispose();

            return hitCountBLEDongle > 0;
        }

        /// <summary>
        /// Lists serial ports whose Description starts with a fixed prefix, keeping only ports that
        /// can be opened and closed again. The query's pattern matches every description, so the
        /// prefix test below does the filtering.
        /// </summary>
        public static List<string> BLEDongleGetSerialPorts()
        {
            List<string> wantedSerialPorts = new List<string>();

            ManagementObjectCollection objectCollection;
            using (ManagementObjectSearcher searcher = new ManagementObjectSearcher(
                @"SELECT * FROM Win32_SerialPort where Description Like ""%"""))
            {
                objectCollection = searcher.Get();
            }
            foreach (ManagementObject obj in objectCollection)
            {
                foreach (PropertyData pd in obj.Properties)
                {
                    if (pd.Name.ToString() == "Description" && pd.Value.ToString().StartsWith("Bluegiga Bluetooth"))
                    {
                        // Takes the DeviceID of the matching port; the break stops after the first
                        // successful open.
                        foreach (PropertyData pds in obj.Properties)
                        {
                            if (pds.Name.ToString() == "DeviceID")
                            {
                                try
                                {
                                    SerialPort serialPort = new SerialPort
                                    {
                                        PortName = pds.Value.ToString()
                                    };
                                    // Opens and briefly holds the port as a usability test; a port
                                    // that throws is logged and left out.
                                    serialPort.Open();
                                    Thread.Sleep(100);
                                    serialPort.Close();
                                    wantedSerialPorts.Add(pds.Value.ToString());

                                    break;
                                }
                                catch (Exception)
                                {
                                    SOLTEDORBleHelper.LoggerLog("COM Port " + pds.Value.ToString() + " can not open");
                                }
                            }
                        }
                    }
                }
            }
            objectCollection.Dispose();
            return wantedSerialPorts;
        }

        /// <summary>
        /// Handles the process of connecting a specific Bilthooth Low Energy device. 
        /// </summary>
        /// <param name="device">Device data for connectings the device.</param>
        /// <returns>return the connection handle</returns>
        private int ConnectBleDevice(SOLTEDORBluetoothLEDevice device)
        {
            // Up to ten attempts, each waiting up to 2000 ms plus the offset, then a
            // TimeoutException. Only timeouts are retried; any other exception propagates.
            int maxRetriesCount = 10;
            for (int i = 0; i < maxRetriesCount; i++)
            {
                try
                {
                    int result = Connect(device);
                    // Gives the status event a moment to update DeviceIsConnected before it is
                    // checked.
                    Thread.Sleep(100);

                    if (DeviceIsConnected)
                    {
                        return result;
                    }
                }
                catch (TimeoutException tex)
                {
                    SOLTEDORBleHelper.LoggerLog(string.Format("Catched Timeout Exception. Retrying. {0}", tex));
                }
                SOLTEDORBleHelper.LoggerLog(string.Format("Retry to connect Number {0}", (i + 1)));
            }
            throw new TimeoutException("ConnectToDevice tried several times to connect, but timed out.");
        }

        /// <summary>
        /// Establishes a connection to a bluetooth low energy device.
        /// 
        /// The connection handle, which will be return of the Connect Method is also stored seperatly
        /// in a global member variable.
        /// </summary>
        /// <param name="device">Device data for connecting the device.</param>
        /// <returns>
        /// connection handle.
        /// </returns>
        private int Connect(SOLTEDORBluetoothLEDevice device)
        {
            // Clears any earlier signal so only this attempt's status event ends the wait.
            ConnectEvent.Reset();

            // we don't know why but it is necessary that the connection interval is >= 0,6s
            int connectionMaxIntervalInMs = 1000;
            // Stays 1000 unless the device's minimum interval is larger, in which case it becomes
            // four times that minimum. Example: minimum 300 gives 1000, and minimum 1200 gives
            // 4800.
            if (connectionMaxIntervalInMs < device.ConnectionIntervalMin)
            {
                connectionMaxIntervalInMs = device.ConnectionIntervalMin * 4;
            }

            // connection initializing
            BgApi.ble_msg_gap_connect_direct_rsp_t rsp = ble_cmd_gap_connect_direct(device.BleAddress, device.BleType, device.ConnectionIntervalMin, device.ConnectionIntervalMax, connectionMaxIntervalInMs, 5);
            SOLTEDORBleHelper.LoggerLog(string.Format("Connect Result: {0}", rsp.result));

            int connection_handle = rsp.connection_handle;

            // Returns the handle recorded by the status event, not the one from the command
            // response.
            if (!ConnectEvent.WaitOne(2000 + testTimeoutoffset))
            {
                throw new TimeoutException(string.Format("The maximum wait time of {0} has run out.", (2000 + testTimeoutoffset)));
            }
            return ConnectionHandle;
        }

        /// <summary>
        /// Finds this information.
        /// </summary>
        /// <param name="connection">The components connection.</param>
        private void FindServiceInformations(int connection)
        {
            // Reads primary service groups over the full handle range, 1 to 65535; only the
            // command result is logged, and this method just waits for the procedure to finish.
            BgApi.ble_msg_attclient_read_by_group_type_rsp_t service = ble_cmd_attclient_read_by_group_type(connection, 1, 65535, PrimaryServiceUuid);
            SOLTEDORBleHelper.LoggerLog(string.Format("RESULT: {0}", service.result));

            if (!ProcedureCompleteEvent.WaitOne(800 + testTimeoutoffset))
            {
                throw new TimeoutException(string.Format("The maximum wait time of {0} has run out.", (800 + testTimeoutoffset)));
            }
        }

        /// <summary>
        /// Finds the handles of the specified characteristics of the project.
        /// </summary>
        /// <param name="connection">The components connection.</param>
        /// <returns>
        /// true if successfull. otherwise : false
        /// UUID: Contains the specified characteristic.
        /// AttributeHandle:  The handle of the Characteristic.
        /// ConnectionHandle: is the connection_handle of the connection.
        /// </returns>
        private bool FindAttributeHandles(int connection)
        {
            // Cleared so descriptors from an earlier connection cannot be matched.
            AttributeCientInformations.Clear();

            int attributeStartHandle = 1;
            int attributeEndHandle = 65535;

            // Each discovered attribute arrives as an event that appends to
            // AttributeCientInformations; completion ends the wait below.
            ble_cmd_attclient_find_information(connection, attributeStartHandle, attributeEndHandle);

            if (!ProcedureCompleteEvent.WaitOne(800 + testTimeoutoffset))
            {
                throw new TimeoutException(string.Format("The maximum wait time of {0} has run out.", (800 + testTimeoutoffset)));
            }
            // Returns true or throws; a timeout is the only failure it reports.
            return true;
        }

        /// <summary>
        /// Connects the soltedor tunneling service.
        /// </summary>
        /// <param name="device">The device to connect.</param>
        /// <returns></returns>
        private bool ConnectSoltedorTunnelingService(SOLTEDORBluetoothLEDevice device)
        {
            // Recorded before connecting so it is set while the attempt is in progress.
            ConnectedDevice = device;
            int connection = ConnectBleDevice(device);

            bool sensorconfigSuccess = false;
            bool collectorconfigSuccess = false;

            FindServiceInformations(connection);
            // Reset so that a characteristic not found on this device cannot keep a handle from an
            // earlier device.
            CharacteristicCollectorHandle = -1;
            CharacteristicSensorHandle = -1;

            FindAttributeHandles(connection);
            // Later matches of the same UUID overwrite earlier ones.
            foreach (SOLTEDORBleDongleAttributeCientInformation attributeResult in AttributeCientInformations)
            {
                if (SOLTEDORBleHelper.ByteArrayEquals(attributeResult.UUID, CollectorCharacteristicUuid))
                {
                    CharacteristicCollectorHandle = (attributeResult.CharacteristicHandle);
                }
                if (SOLTEDORBleHelper.ByteArrayEquals(attributeResult.UUID, SensorCharacteristicUuid))
                {
                    CharacteristicSensorHandle = (attributeResult.CharacteristicHandle);
                }
            }

            // Notifications are enabled only on characteristics that were found; true needs both
            // descriptor writes to succeed.
            if (CharacteristicSensorHandle != -1)
            {
                sensorconfigSuccess = SetCharacteristicConfiguration(connection, SensorCharacteristicUuid, ClientCharacteristicConfigurationNotify);
            }

            if (CharacteristicCollectorHandle != -1)
            {
                collectorconfigSuccess = SetCharacteristicConfiguration(connection, CollectorCharacteristicUuid, ClientCharacteristicConfigurationNotify);
            }

            if (sensorconfigSuccess & collectorconfigSuccess)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Connects on demand. When not connected it scans, takes the first matching device, and
        /// runs the connect and discovery chain. It then waits up to 1000 ms for an exchange
        /// started by the device, before sending only if a connection now exists.
        /// </summary>
        private bool Send(byte[] data)
        {
            if (!DeviceIsConnected)
            {
                // Reset before connecting, so the wait below ends only on a reply from this
                // connection.
                ResponseReceivedCompleteEvent.Reset();
                SOLTEDORBluetoothLEDevice SOLTEDORDeviceToConnect = null;
                List<SOLTEDORBluetoothLEDevice> foundDevices = FindDevices();

                if (foundDevices.Count > 0) { 
                    SOLTEDORDeviceToConnect = foundDevices[0];
                }

                if (SOLTEDORDeviceToConnect != null)
                {
                    ConnectSoltedorTunnelingService(SOLTEDORDeviceToConnect);
                    SOLTEDORBleHelper.LoggerLog(string.Format("DeviceIsConnected = {0}", DeviceIsConnected));
                    SOLTEDORBleHelper.LoggerLog(string.Format("ConnectionHandle = {0}", ConnectionHandle));
                    SOLTEDORBleHelper.LoggerLog(string.Format("CharacteristicCollectorHandle = {0}", CharacteristicCollectorHandle));
                    SOLTEDORBleHelper.LoggerLog(string.Format("CharacteristicSensorHandle = {0}", CharacteristicSensorHandle));
                }
                // answer request
                WaitForResponseFromDevice(1000);
            }
            return (DeviceIsConnected && SendBytesThroughSoltedorTunnelingService(data));
        }

        /// <summary>
        /// Waits for the sensor handler to finish a packet family; on timeout it clears the request
        /// flag and packet slots and returns false.
        /// </summary>
        private bool WaitForResponseFromDevice(int maxWaitTime = 2050)
        {
            // The event is reset before the exchange starts, so an earlier completion does not end this wait.
            if (!ResponseReceivedCompleteEvent.WaitOne(maxWaitTime + testTimeoutoffset))
            {
                SOLTEDORBleHelper.LoggerLog("Timeout while waiting for Response.", "ResponseReceivedCompleteEvent");
                isDeviceRequest = false;
                receivePacketsData = new byte[0][];
                return false;
            }
            // check completnes of all megapackets. if not send one byte (f0) to the device. for all data received this
            // byte contains all interesting information. for all Datas except Data for LSM the esGateway does not need the content of the megapacket. 
            if (isDeviceRequest)
            {
                // no confirmation for totaly corrupted packets. (we don't know whether all device requests are 6 packet families or only 1 packetfamily)
                receivePacketsData = new byte[0][];
            }
            else
            {
                if (receivePacketsComplete)
                {
                    // Replies are confirmed with 0x0f when complete and rejected with 0xf0
                    // otherwise, both written to the sensor characteristic.
                    SendPacketConfirmation();
                }
                else
                {
                    SendPacketNotComplete();
                }
            }
            // In the request branch this returns the flag as the handler left it.
            return receivePacketsComplete;
        }

        /// <summary>
        /// Write without response on the sensor handle; relies on ConnectionHandle and
        /// CharacteristicSensorHandle being set by discovery.
        /// </summary>
        private void SendPacketConfirmation()
        {
            ble_cmd_attclient_write_command(ConnectionHandle, CharacteristicSensorHandle, new byte[] { 0x0f });
        }

        private void SendPacketNotComplete()
        {
            ble_cmd_attclient_write_command(ConnectionHandle, CharacteristicSensorHandle, new byte[] { 0xf0 });
        }

        /// <summary>
        /// Writes data to the configuration descriptor that follows the given characteristic, then
        /// waits up to 400 ms plus the offset; returns true or throws TimeoutException.
        /// </summary>
        private bool SetCharacteristicConfiguration(int connectionId, byte[] characterisitcUuid, byte[] data)
        {
            int attributeHandle = SearchClientCharactaristicConfiguration(characterisitcUuid);
            BgApi.ble_msg_attclient_attribute_write_rsp_t result = ble_cmd_attclient_attribute_write(connectionId, attributeHandle, data);
            SOLTEDORBleHelper.LoggerLog(string.Format("RESULT Service Registration: {0}", result.result));

            if (!ProcedureCompleteEvent.WaitOne(400 + testTimeoutoffset))
            {
                throw new TimeoutException(string.Format("The maximum wait time of {0} has run out.", (400 + testTimeoutoffset)));
            }
            return true;
        }

        /// <summary>
        /// Relies on discovery order: it returns the first 0x2902 descriptor seen after the
        /// characteristic's UUID, or -1. Example: [..., sensor, 0x2902 at 14, collector, 0x2902 at
        /// 18] gives 14 for sensor and 18 for collector.
        /// </summary>
        private int SearchClientCharactaristicConfiguration(byte[] characterUid)
        {
            bool founddeviceUid = false;
            foreach (SOLTEDORBleDongleAttributeCientInformation attributeResult in AttributeCientInformations)
            {
                if (founddeviceUid && SOLTEDORBleHelper.ByteArrayEquals(attributeResult.UUID, ClientCharacteristicConfigurationUuid))
                {
                    return attributeResult.CharacteristicHandle;
                }
                if (SOLTEDORBleHelper.ByteArrayEquals(attributeResult.UUID, characterUid))
                {
                    founddeviceUid = true;
                }
            }
            return -1;
        }

        /// <summary>
        /// Waits up to 1000 ms plus the offset for the collector's 0x0f acknowledgement set by
        /// HandleCollectorData.
        /// </summary>
        private bool WaitForReceiveAcknowledgement()
        {
            // ManualResetEvent: reset before the packets are written, so an earlier acknowledgement
            // does not satisfy this wait and this one is not lost.
            if (!ReceiveAcknowledgementEvent.WaitOne(1000 + testTimeoutoffset))
            {
                SOLTEDORBleHelper.LoggerLog(string.Format("Timeout: Receive Acknowledgement is missing."));
                return false;
            }
            return true;
        }

        /// <summary>
        /// Resets both events before writing, so this payload's acknowledgement and reply are the
        /// ones counted. It writes each chunk from SplitByteArrayIntoBlePackets, with size argument
        /// 18, to the collector handle. Write results are only logged; success means the
        /// acknowledgement arrived.
        /// </summary>
        private bool SendBytesThroughSoltedorTunnelingService(byte[] data)
        {
            SOLTEDORBleHelper.LoggerLog("send data = " + BitConverter.ToString(data));

            bool successfullWrited;
            ReceiveAcknowledgementEvent.Reset();
            ResponseReceivedCompleteEvent.Reset();
            foreach (byte[] dataToSend in SOLTEDORBleHelper.SplitByteArrayIntoBlePackets(data, 18))
            {
                BgApi.ble_msg_attclient_write_command_rsp_t result = ble_cmd_attclient_write_command(ConnectionHandle, CharacteristicCollectorHandle, dataToSend);
                SOLTEDORBleHelper.LoggerLog("BLE packet = " + BitConverter.ToString(dataToSend));
                SOLTEDORBleHelper.LoggerLog(string.Format("BLE packet send RESULT: {0}", result.result));
            }
            successfullWrited = WaitForReceiveAcknowledgement();
            SOLTEDORBleHelper.LoggerLog(string.Format("BLE packets send Success: {0}", successfullWrited));

            return successfullWrited;
        }
        #endregion

        #region done

        /// <summary>
        /// Disconnects this instance.
        /// </summary>
        public void Disconnect()
        {
            // Up to five disconnect commands, each waiting up to 530 ms plus the offset for the
            // disconnect event. The flag is forced false at the end even when no event confirmed
            // it.
            SOLTEDORBleHelper.LoggerLog(string.Format("Executing Disconnect."));

            if (DeviceIsConnected)
            {
                for (int i = 0; i < 5; i++)
                {
                    SOLTEDORBleHelper.LoggerLog(string.Format("Try number {0} to disconnect.", i + 1));
                    // The disconnect event can clear the flag between tries, so the loop stops
                    // early.
                    if (!DeviceIsConnected)
                    {
                        SOLTEDORBleHelper.LoggerLog(string.Format("Device is already disconnected."));
                        break;
                    }
                    BgApi.ble_msg_connection_disconnect_rsp_t res = ble_cmd_connection_disconnect(ConnectionHandle);
                    if (res.result == 0)
                    {
                        if (!DisconnectEvent.WaitOne(530 + testTimeoutoffset))
                        {
                            SOLTEDORBleHelper.LoggerLog(string.Format("Disconnect had a timeout."));
                        }
                        if (!DeviceIsConnected)
                        {
                            SOLTEDORBleHelper.LoggerLog(string.Format("Device disconnected successfully."));
                            break;
                        }
                    }
                }
            }
            DeviceIsConnected = false;
        }

        /// <summary>
        /// Sets an additional offset that is added to all wait timeouts.
        /// </summary>
        public void SetTimeoutOffset(int timeoutOffset)
        {
            // Adds to every wait in the class: connect, discovery, descriptor write,
            // acknowledgement, response and disconnect.
            testTimeoutoffset = timeoutOffset;
        }

        /// <summary>
        /// Gets or sets the name of the SOLTEDORBleDongles's serial port.
        /// </summary>
        /// <value>
        /// The name of the SOLTEDORBleDongles's serial port.
        /// </value>
        public string ComPort { get; set; }

        /// <summary>
        /// Gets or sets the settings details for the SOLTEDORBleDongles's serial port.
        /// 
        /// only used for not needed SerialPort Implementation.
        /// </summary>
        /// <value>
        /// The settings details.
        /// </value>
        public string Settings { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether [port open].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [port open]; otherwise, <c>false</c>.
        /// </value>
        public bool PortOpen { get; set; }

        /// <summary>
        /// Gets the in buffer count.
        /// </summary>
        /// <value>
        /// The in buffer count.
        /// </value>
        public int InBufferCount
        {
            // Zero when no reply has been stored yet.
            get
            {
                if (inputValue != null)
                {
                    return inputValue.Length;
                }
                else
                {
                    return 0;
                }
            }
        }

        /// <summary>
        /// Gets the input.
        /// </summary>
        /// <value>
        /// The input.
        /// </value>
        public byte[] Input
        {
            // Hands the merged reply over once: the copy is returned and the stored bytes emptied,
            // so a second read gives an empty array.
            get
            {
                byte[] data = new byte[inputValue.Length];
                Buffer.BlockCopy(inputValue, 0, data, 0, data.Length);
                inputValue = new byte[0];
                return data;
            }

        }

        /// <summary>
        /// Sets the output.
        /// </summary>
        /// <value>
        /// The output.
        /// </value>
        public byte[] Output
        {
            // Sends the payload and collects the reply. When the reply turns out to be a
            // device-initiated request, the same payload is sent again after that request was
            // confirmed. An exception is logged, and the loop ends unless SendAgain was already
            // set true in that pass.
            set
            {
                outputValue = new byte[value.Length];
                Buffer.BlockCopy(value, 0, outputValue, 0, value.Length);
                bool withResponse = false;
                bool SendAgain = true;

                while (SendAgain)
                {
                    try
                    {
                        SendAgain = false;
                        Stopwatch time = new Stopwatch();

                        time.Start();
                        SOLTEDORBleHelper.LoggerLog("++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++");
                        string hexString = BitConverter.ToString(outputValue);
                        SOLTEDORBleHelper.LoggerLog("Output set to " + hexString);


                        // Clears the previous reply so stale bytes cannot be merged into this one.
                        inputValue = new byte[0];
                        receivePacketsData = new byte[0][];
                        withResponse = Send(outputValue);
                        time.Stop();
                        SOLTEDORBleHelper.TracerLog(string.Format("Output send need {0}", time.ElapsedMilliseconds));
                        time.Reset();

                        time.Start();
                        if (withResponse)
                        {
                            // The completeness result is not checked here; it only decides whether
                            // a confirmation or a rejection is written.
                            WaitForResponseFromDevice(2050);
                            // WaitForResponseFromDevice clears the flag on timeout, so a timeout
                            // stops the repeat.
                            SendAgain = isDeviceRequest; //get the request for device
                            // Merges whatever slots were filled, complete or not, into the bytes
                            // returned by Input.
                            inputValue = SOLTEDORBleHelper.MergeByteArraysToByteArray(receivePacketsData);
                            time.Stop();
                            SOLTEDORBleHelper.TracerLog(string.Format("Output send response need {0}", time.ElapsedMilliseconds));
                            time.Reset();
                            SOLTEDORBleHelper.LoggerLog(string.Format("Received Packets: {0}", receivePacketsData.Length));
                            string hexStringInput = BitConverter.ToString(inputValue);
                            SOLTEDORBleHelper.LoggerLog("Received data: " + hexStringInput);
                        }
                    }
                    catch (Exception e)
                    {
                        SOLTEDORBleHelper.LoggerLog("ERROR: " + e.Message);
                    }
                }
                SOLTEDORBleHelper.LoggerLog(string.Format("Device Send()  = {0}", withResponse));
                SOLTEDORBleHelper.LoggerLog("++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++");
                // An unconnected, failed or unacknowledged send drops the connection, so the next
                // send scans again.
                if (!withResponse)
                {
                    Disconnect();
                }
            }
        }
        #endregion

        #region dev

        /// <summary>
        /// Element-wise comparison; a null on either side gives false, so a null filter value never
        /// matches a device.
        /// </summary>
        private bool AreByteArraysEquals(byte[] a, byte[] b)
        {
            if (a == null || b == null) return false;     // If either are null, they can't be equal
            if (a.Length != b.Length) return false;       // If they have different length, they aren't equal
            for (int i = 0, s = a.Length; i < s; i++)     // Loop through each element
                if (a[i] != b[i]) return false;         // and return false if elements aren't equal
            return true;                                  // Didn't return yet, so the arrays must be equal
        }
        #endregion
    }
}
