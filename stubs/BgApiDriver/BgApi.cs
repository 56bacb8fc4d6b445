// Replacement for the third-party BGAPI driver (namespace BgApiDriver), which can't be had.
// It holds only the members 003_belvara uses, and talks the BGAPI serial protocol of a
// Bluetooth LE dongle: a packet is a 4-byte header (bit 7: event,
// bits 6..3: technology 0 = BLE, bits 2..0: length high bits; length low byte; class id;
// command id) and its payload. A command waits for the response of the same class and id;
// events are raised through the protected virtual ble_evt_* callbacks. Mono never raises
// SerialPort.DataReceived, so a thread of its own polls BytesToRead, and a second thread raises
// the callbacks, so that a callback that waits for a command cannot block the reading.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO.Ports;
using System.Threading;

namespace BgApiDriver
{
    /// <summary>
    /// A Bluetooth device address, six bytes as the dongle sends them.
    /// </summary>
    public class bd_addr
    {
        public byte[] Address = new byte[6];
    }

    /// <summary>
    /// Base of the decoded responses and events. result is 0 on success, otherwise a BGAPI error code.
    /// </summary>
    public class BgApiEventResponse
    {
        public int result;
    }

    public class BgApi
    {
        #region message types
        public class ble_msg_gap_connect_direct_rsp_t : BgApiEventResponse { public int connection_handle; }
        public class ble_msg_attclient_read_by_group_type_rsp_t : BgApiEventResponse { }
        public class ble_msg_attclient_attribute_write_rsp_t : BgApiEventResponse { }
        public class ble_msg_attclient_write_command_rsp_t : BgApiEventResponse { }
        public class ble_msg_connection_disconnect_rsp_t : BgApiEventResponse { }

        public class ble_msg_hardware_soft_timer_evt_t : BgApiEventResponse { public int handle; }
        public class ble_msg_gap_scan_response_evt_t : BgApiEventResponse
        {
            public int packet_type;
            public bd_addr sender;
            public int address_type;
            public byte[] data;
        }
        public class ble_msg_connection_status_evt_t : BgApiEventResponse { public int connection; }
        public class ble_msg_connection_disconnected_evt_t : BgApiEventResponse { public int connection; public int reason; }
        public class ble_msg_attclient_attribute_value_evt_t : BgApiEventResponse { public int connection; public int atthandle; public byte[] value; }
        public class ble_msg_attclient_procedure_completed_evt_t : BgApiEventResponse { public int connection; public int chrhandle; }
        public class ble_msg_attclient_find_information_found_evt_t : BgApiEventResponse { public int connection; public int chrhandle; public byte[] uuid; }
        #endregion

        const int ResponseTimeout = 3000;

        private readonly string portName;
        private SerialPort port;
        private readonly object commandLock = new object();
        private readonly AutoResetEvent responseArrived = new AutoResetEvent(false);
        private int expectedResponse = -1;   // (class << 8) | id of the command waiting for its response
        private byte[] response;
        private readonly BlockingCollection<byte[]> events = new BlockingCollection<byte[]>();

        /// <summary>
        /// The port (e.g. COM3 or /dev/ttyACM0) is opened by the first command.
        /// </summary>
        public BgApi(string port)
        {
            portName = port;
        }

        #region commands
        public BgApiEventResponse ble_cmd_gap_end_procedure()
        {
            return new BgApiEventResponse { result = U16(Command(6, 4), 0) };
        }

        public BgApiEventResponse ble_cmd_connection_get_status(int connection)
        {
            Command(3, 7, (byte)connection);
            return new BgApiEventResponse();
        }

        public BgApiEventResponse ble_cmd_gap_set_scan_parameters(int scan_interval, int scan_window, int active)
        {
            return new BgApiEventResponse { result = U16(Command(6, 7, Join(U16(scan_interval), U16(scan_window), new[] { (byte)active })), 0) };
        }

        public BgApiEventResponse ble_cmd_gap_discover(int mode)
        {
            return new BgApiEventResponse { result = U16(Command(6, 2, (byte)mode), 0) };
        }

        public ble_msg_gap_connect_direct_rsp_t ble_cmd_gap_connect_direct(bd_addr address, int addr_type, int conn_interval_min, int conn_interval_max, int timeout, int latency)
        {
            byte[] rsp = Command(6, 3, Join(address.Address, new[] { (byte)addr_type }, U16(conn_interval_min), U16(conn_interval_max), U16(timeout), U16(latency)));
            return new ble_msg_gap_connect_direct_rsp_t { result = U16(rsp, 0), connection_handle = rsp[2] };
        }

        public ble_msg_attclient_read_by_group_type_rsp_t ble_cmd_attclient_read_by_group_type(int connection, int start, int end, byte[] uuid)
        {
            return new ble_msg_attclient_read_by_group_type_rsp_t { result = U16(Command(4, 1, Join(new[] { (byte)connection }, U16(start), U16(end), Array8(uuid))), 1) };
        }

        public BgApiEventResponse ble_cmd_attclient_find_information(int connection, int start, int end)
        {
            return new BgApiEventResponse { result = U16(Command(4, 3, Join(new[] { (byte)connection }, U16(start), U16(end))), 1) };
        }

        public ble_msg_attclient_attribute_write_rsp_t ble_cmd_attclient_attribute_write(int connection, int atthandle, byte[] data)
        {
            return new ble_msg_attclient_attribute_write_rsp_t { result = U16(Command(4, 5, Join(new[] { (byte)connection }, U16(atthandle), Array8(data))), 1) };
        }

        public ble_msg_attclient_write_command_rsp_t ble_cmd_attclient_write_command(int connection, int atthandle, byte[] data)
        {
            return new ble_msg_attclient_write_command_rsp_t { result = U16(Command(4, 6, Join(new[] { (byte)connection }, U16(atthandle), Array8(data))), 1) };
        }

        public ble_msg_connection_disconnect_rsp_t ble_cmd_connection_disconnect(int connection)
        {
            return new ble_msg_connection_disconnect_rsp_t { result = U16(Command(3, 0, (byte)connection), 1) };
        }
        #endregion

        #region event callbacks
        protected virtual void ble_evt_hardware_soft_timer(ble_msg_hardware_soft_timer_evt_t arg) { }
        protected virtual void ble_evt_gap_scan_response(ble_msg_gap_scan_response_evt_t arg) { }
        protected virtual void ble_evt_connection_status(ble_msg_connection_status_evt_t arg) { }
        protected virtual void ble_evt_connection_disconnected(ble_msg_connection_disconnected_evt_t arg) { }
        protected virtual void ble_evt_attclient_attribute_value(ble_msg_attclient_attribute_value_evt_t arg) { }
        protected virtual void ble_evt_attclient_procedure_completed(ble_msg_attclient_procedure_completed_evt_t arg) { }
        protected virtual void ble_evt_attclient_find_information_found(ble_msg_attclient_find_information_found_evt_t arg) { }

        /// <summary>
        /// Decodes one event packet (header included) and raises its callback. Others are dropped.
        /// </summary>
        private void RaiseEvent(byte[] p)
        {
            switch ((p[2] << 8) | p[3])
            {
                case 0x0700:
                    ble_evt_hardware_soft_timer(new ble_msg_hardware_soft_timer_evt_t { handle = p[4] });
                    break;
                case 0x0600:
                    bd_addr sender = new bd_addr();
                    Buffer.BlockCopy(p, 6, sender.Address, 0, 6);
                    ble_evt_gap_scan_response(new ble_msg_gap_scan_response_evt_t { packet_type = p[5], sender = sender, address_type = p[12], data = Array8At(p, 14) });
                    break;
                case 0x0300:
                    ble_evt_connection_status(new ble_msg_connection_status_evt_t { connection = p[4] });
                    break;
                case 0x0304:
                    ble_evt_connection_disconnected(new ble_msg_connection_disconnected_evt_t { connection = p[4], reason = U16(p, 5) });
                    break;
                case 0x0405:
                    ble_evt_attclient_attribute_value(new ble_msg_attclient_attribute_value_evt_t { connection = p[4], atthandle = U16(p, 5), value = Array8At(p, 8) });
                    break;
                case 0x0401:
                    ble_evt_attclient_procedure_completed(new ble_msg_attclient_procedure_completed_evt_t { connection = p[4], result = U16(p, 5), chrhandle = U16(p, 7) });
                    break;
                case 0x0404:
                    ble_evt_attclient_find_information_found(new ble_msg_attclient_find_information_found_evt_t { connection = p[4], chrhandle = U16(p, 5), uuid = Array8At(p, 7) });
                    break;
            }
        }
        #endregion

        #region transport
        /// <summary>
        /// Writes a command packet and returns the payload of its response.
        /// </summary>
        private byte[] Command(int classId, int commandId, params byte[] payload)
        {
            lock (commandLock)
            {
                if (port == null)
                {
                    Open();
                }
                byte[] packet = Join(new byte[] { (byte)((payload.Length >> 8) & 0x07), (byte)payload.Length, (byte)classId, (byte)commandId }, payload);
                responseArrived.Reset();
                expectedResponse = (classId << 8) | commandId;
                port.Write(packet, 0, packet.Length);
                if (!responseArrived.WaitOne(ResponseTimeout))
                {
                    expectedResponse = -1;
                    throw new TimeoutException(string.Format("No BGAPI response to command {0}/{1} within {2} ms.", classId, commandId, ResponseTimeout));
                }
                return response;
            }
        }

        private void Open()
        {
            SerialPort serialPort = new SerialPort(portName, 115200, Parity.None, 8, StopBits.One);
            serialPort.Open();
            port = serialPort;
            new Thread(ReadPackets) { IsBackground = true, Name = "BgApi reader" }.Start();
            new Thread(() =>
            {
                foreach (byte[] p in events.GetConsumingEnumerable())
                {
                    RaiseEvent(p);
                }
            }) { IsBackground = true, Name = "BgApi events" }.Start();
        }

        /// <summary>
        /// Polls the port, splits the byte stream into packets and hands each on: a response to
        /// the waiting command, an event to the event thread. Ends when the port fails.
        /// </summary>
        private void ReadPackets()
        {
            List<byte> received = new List<byte>();
            byte[] chunk = new byte[512];
            while (true)
            {
                int count;
                try
                {
                    count = port.BytesToRead > 0 ? port.Read(chunk, 0, chunk.Length) : 0;
                }
                catch (Exception)
                {
                    return;
                }
                if (count == 0)
                {
                    Thread.Sleep(2);
                    continue;
                }
                for (int i = 0; i < count; i++)
                {
                    received.Add(chunk[i]);
                }
                while (received.Count >= 4)
                {
                    // A header with another technology type means the stream is out of step: skip a byte.
                    if ((received[0] & 0x78) != 0)
                    {
                        received.RemoveAt(0);
                        continue;
                    }
                    int length = ((received[0] & 0x07) << 8) | received[1];
                    if (received.Count < 4 + length)
                    {
                        break;
                    }
                    byte[] packet = received.GetRange(0, 4 + length).ToArray();
                    received.RemoveRange(0, 4 + length);
                    if ((packet[0] & 0x80) != 0)
                    {
                        events.Add(packet);
                    }
                    else if (Interlocked.CompareExchange(ref expectedResponse, -1, (packet[2] << 8) | packet[3]) == ((packet[2] << 8) | packet[3]))
                    {
                        response = new byte[length];
                        Buffer.BlockCopy(packet, 4, response, 0, length);
                        responseArrived.Set();
                    }
                }
            }
        }
        #endregion

        #region byte helpers
        private static byte[] U16(int value)
        {
            return new byte[] { (byte)value, (byte)(value >> 8) };
        }

        private static int U16(byte[] data, int offset)
        {
            return data[offset] | (data[offset + 1] << 8);
        }

        /// <summary>
        /// A BGAPI uint8array: a length byte, then the bytes.
        /// </summary>
        private static byte[] Array8(byte[] data)
        {
            return Join(new[] { (byte)data.Length }, data);
        }

        private static byte[] Array8At(byte[] data, int offset)
        {
            byte[] result = new byte[data[offset]];
            Buffer.BlockCopy(data, offset + 1, result, 0, result.Length);
            return result;
        }

        private static byte[] Join(params byte[][] parts)
        {
            List<byte> joined = new List<byte>();
            foreach (byte[] part in parts)
            {
                joined.AddRange(part);
            }
            return joined.ToArray();
        }
        #endregion
    }
}
