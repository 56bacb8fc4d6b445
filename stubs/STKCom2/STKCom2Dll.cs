// Replacement for STKCom2.STKCom2Dll of the radio stick library STKCom2.dll (outside code that can't be had;
// the real one drives the CC1101 USB stick through the native STK212.dll, which isn't to be had either).
// Only the members that 004, 001 and 002 use. The STK_* primitives talk to the device stand-in of the stick
// (StickStandIn.cs), which is opened by the port name "STANDIN"; no other stick can be driven here.
// Frame layout: SOLTEDORCom2.cs.
using System;
using System.Threading;

namespace STKCom2
{
    public delegate void DataSendEventHandler(uint dwRes, byte[] bSendData);
    public delegate void DataReceivedEventHandler(uint dwRes, byte bProCmd, bool HandleReceivedPackets, byte[] bRecvData1, byte[] bRecvData2);

    public class STKCom2Dll
    {
        private const uint ERR_NOT_INITIALIZED = 0x20000001;
        private const uint ERR_BAD_LENGTH = 0x20000004;
        private const uint ERR_TIMEOUT = 0x20000006;
        private const uint ERR_WRONG_PHY_ACK = 0x3000FF00;

        public event DataSendEventHandler DataSend;
        public event DataReceivedEventHandler DataReceived;

        /// <summary>Frames the device sends by itself go to ELSAditionalReceivedPackageHandler first.</summary>
        protected bool ELSCommunication;
        protected uint WAIT_PHY_ACK_TIMEOUT = 500;
        protected int PhyAckDelay = 20;

        private StickStandIn stick;
        private string _PortName = "";
        private Thread receiveThread;
        private volatile bool receiveCancelled;
        private uint transaction;
        private byte[] lastReceived = new byte[0];
        private uint lastResult;

        public STKCom2Dll()
        {
        }

        public string PortName
        {
            get { return _PortName; }
        }

        /// <summary>Stops the receive and closes the stick.</summary>
        public virtual void CleanUp()
        {
            uint id = 0;
            CancelReceive(ref id);
            stick = null;
            _PortName = "";
        }

        /// <summary>Opens the stick named by portName or, when it is empty, by the setting STKCOM2_PORT; portName gets the port opened.</summary>
        public bool FindPortNameAndOpen(ref string portName)
        {
            string name = portName == "" ? Environment.GetEnvironmentVariable("STKCOM2_PORT") ?? "" : portName;
            if (!string.Equals(name, StickStandIn.Name, StringComparison.OrdinalIgnoreCase))
            {
                portName = "";
                return false;
            }
            stick = new StickStandIn();
            _PortName = StickStandIn.Name;
            portName = _PortName;
            return true;
        }

        public ushort ReadSyncWordX()
        {
            return stick == null ? (ushort)0 : stick.SyncWord;
        }

        public void WriteSyncWord(ushort syncWord, ref uint dwRes)
        {
            dwRes = ERR_NOT_INITIALIZED;
            if (stick == null)
                return;
            stick.Registers[4] = (byte)(syncWord >> 8);
            stick.Registers[5] = (byte)syncWord;
            dwRes = 0;
        }

        public bool SetAllRegisterCC1101(byte[] registers, ref uint dwRes)
        {
            return Write(registers, stick == null ? null : stick.Registers, ref dwRes);
        }

        public bool SetPATableCC1101(byte[] paTable, ref uint dwRes)
        {
            return Write(paTable, stick == null ? null : stick.PATable, ref dwRes);
        }

        private bool Write(byte[] values, byte[] target, ref uint dwRes)
        {
            dwRes = target == null ? ERR_NOT_INITIALIZED : values.Length != target.Length ? ERR_BAD_LENGTH : 0;
            if (dwRes == 0)
                Array.Copy(values, target, target.Length);
            return dwRes == 0;
        }

        /// <summary>True while a receive is running.</summary>
        public bool GetAutoSetNextReceive()
        {
            Thread t = receiveThread;
            return t != null && t.IsAlive;
        }

        /// <summary>
        /// Receives frames for milliSeconds on a thread and raises DataReceived for each (after
        /// ELSAditionalReceivedPackageHandler when handleReceivedPackets or ELSCommunication), or once with
        /// STK_ERROR_TIMEOUT when none came. Without autoSetNextReceive it ends after the first frame.
        /// </summary>
        public bool StartReceiveThread(uint milliSeconds, bool autoSetNextReceive, bool handleReceivedPackets, ref uint transactionId)
        {
            if (stick == null)
            {
                transactionId = ERR_NOT_INITIALIZED;
                return false;
            }
            uint id = 0;
            CancelReceive(ref id);
            receiveCancelled = false;
            stick.Reset();
            stick.Listen();
            transactionId = ++transaction;
            StickStandIn s = stick;
            receiveThread = new Thread(() => Receive(s, milliSeconds, autoSetNextReceive, handleReceivedPackets || ELSCommunication));
            receiveThread.IsBackground = true;
            receiveThread.Start();
            return true;
        }

        private void Receive(StickStandIn s, uint milliSeconds, bool autoSetNextReceive, bool handle)
        {
            DateTime end = DateTime.Now.AddMilliseconds(milliSeconds);
            bool any = false;
            while (!receiveCancelled && DateTime.Now < end)
            {
                byte[] frame = s.Take();
                if (frame == null)
                {
                    Thread.Sleep(10);
                    continue;
                }
                any = true;
                uint dwRes = 0;
                byte proCmd = 255;
                byte[] data2 = handle ? ELSAditionalReceivedPackageHandler(ref proCmd, ref dwRes, new byte[300], frame) : null;
                DataReceived?.Invoke(dwRes, proCmd, data2 != null, frame, data2);
                if (!autoSetNextReceive)
                    return;
            }
            if (!any && !receiveCancelled)
                DataReceived?.Invoke(ERR_TIMEOUT, 255, false, null, null);
        }

        /// <summary>Stops a running receive; transactionId gets its id.</summary>
        public bool CancelReceive(ref uint transactionId)
        {
            Thread t = receiveThread;
            receiveCancelled = true;
            if (t != null && t.IsAlive && t != Thread.CurrentThread)
            {
                transactionId = transaction;
                t.Join();
            }
            return true;
        }

        public virtual bool SendCmdPacket(byte cmd, byte[] bSendData, int Length, ref uint dwRes, byte[] bRecvData, uint WaitTimeout, bool SendViaWOR, byte RF_SequenceNr, int AES_SequenceNr)
        {
            return SendCmdPacket(cmd, bSendData, Length, ref dwRes, bRecvData, WaitTimeout, SendViaWOR);
        }

        /// <summary>Sends bSendData (a whole frame) as it stands and waits for the answer frame in bRecvData.</summary>
        public virtual bool SendCmdPacket(byte cmd, byte[] bSendData, int Length, ref uint dwRes, byte[] bRecvData, uint WaitTimeout, bool SendViaWOR)
        {
            byte[] recv = new byte[300];
            if (SendViaWOR)
                dwRes = STK_sendWORBurstAndWait((byte)RFConfig.CW, 3, 1800, ref bSendData[0], (ushort)Length, WaitTimeout, ref recv[0], true, false);
            else
                dwRes = STK_SetRFPacketAndSendAndWait(ref bSendData[0], (ushort)Length, WaitTimeout, ref recv[0], true, false);
            if (dwRes != 0)
                return false;
            ClipByteArrayData(recv);
            Array.Copy(lastReceived, bRecvData, Math.Min(lastReceived.Length, bRecvData.Length));
            return true;
        }

        /// <summary>Hook for frames the device sends by itself; returns the data handed on with DataReceived.</summary>
        public virtual byte[] ELSAditionalReceivedPackageHandler(ref byte bProCmd, ref uint dwRes, byte[] bRecvBuf, byte[] bRecvData1)
        {
            return null;
        }

        protected uint STK_reset()
        {
            if (stick == null)
                return ERR_NOT_INITIALIZED;
            stick.Reset();
            return 0;
        }

        /// <summary>Wake-on-radio burst, then as STK_SetRFPacketAndSendAndWait (the stand-in's lock is always awake).</summary>
        protected uint STK_sendWORBurstAndWait(byte rfConfig, int repeat, int burstMs, ref byte sendBuf, ushort length, uint timeout, ref byte recvBuf, bool waitAnswer, bool acknowledge)
        {
            return STK_SetRFPacketAndSendAndWait(ref sendBuf, length, timeout, ref recvBuf, waitAnswer, acknowledge);
        }

        /// <summary>
        /// Sends length bytes from sendBuf and writes the frame received into recvBuf (recvBuf[0] = 0 when none).
        /// waitAnswer: wait for a data frame, PHY acks passed over; acknowledge: the lock's PHY ack is required.
        /// </summary>
        protected unsafe uint STK_SetRFPacketAndSendAndWait(ref byte sendBuf, ushort length, uint timeout, ref byte recvBuf, bool waitAnswer, bool acknowledge)
        {
            byte[] frame = new byte[length];
            fixed (byte* p = &sendBuf)
                for (int i = 0; i < length; i++)
                    frame[i] = p[i];
            byte[] answer = null;
            uint dwRes = stick == null ? ERR_NOT_INITIALIZED : stick.Transmit(frame, timeout, waitAnswer, acknowledge, out answer);
            fixed (byte* p = &recvBuf)
            {
                p[0] = 0;
                for (int i = 0; answer != null && i < answer.Length; i++)
                    p[i] = answer[i];
            }
            DataSend?.Invoke(dwRes, frame);
            return dwRes;
        }

        /// <summary>Sends the PHY ack {2, cf, 1}; with acknowledge the lock's PHY ack must come back.</summary>
        protected bool SendPhyAck(byte cf, ref uint dwRes, bool acknowledge)
        {
            byte[] ack = { 2, cf, 1 };
            byte[] recv = new byte[300];
            dwRes = STK_SetRFPacketAndSendAndWait(ref ack[0], 3, WAIT_PHY_ACK_TIMEOUT, ref recv[0], false, acknowledge);
            if (acknowledge && dwRes == 0)
                CheckForPhyAck(recv, StickStandIn.PHY_ACK, 1, ref dwRes);
            return dwRes == 0;
        }

        /// <summary>
        /// dwRes = 0 when recvBuf holds the control frame {2, packetId, sequence}; End_of_Operation when it holds
        /// the lock's plain PHY ack of that sequence instead; PHY ack timeout when it holds nothing.
        /// </summary>
        protected void CheckForPhyAck(byte[] recvBuf, byte packetId, byte sequence, ref uint dwRes)
        {
            if (recvBuf[0] == 2 && recvBuf[1] == packetId && recvBuf[2] == sequence)
                dwRes = 0;
            else if (recvBuf[0] == 2 && recvBuf[1] == StickStandIn.PHY_ACK && recvBuf[2] == sequence)
                dwRes = (uint)ErrorCodes.End_of_Operation;
            else if (recvBuf[0] == 0)
                dwRes = StickStandIn.ERR_PHY_ACK_TIMEOUT;
            else
                dwRes = ERR_WRONG_PHY_ACK | recvBuf[1];
        }

        /// <summary>Keeps the frame in recvBuf as it is (transparent mode); RF_Input returns it.</summary>
        protected void ClipByteArrayData(byte[] recvBuf)
        {
            byte[] frame = new byte[recvBuf[0] == 0 ? 0 : recvBuf[0] + 1];
            Array.Copy(recvBuf, frame, frame.Length);
            lastReceived = frame;
        }

        // String facade used by 001 (domcom5e): one character a byte.

        /// <summary>The port settings (kept; the stick has no serial settings).</summary>
        public string RF_Settings { get; set; } = "";
        public int RF_WaitTimeout { get; set; }
        public bool RF_SendWithWOR { get; set; }
        /// <summary>The answer is acknowledged, so the device may send its next frame.</summary>
        public bool RF_SetNextReceiveOk { get; set; }
        /// <summary>The stick is reset (and so tested) before each RF_Output.</summary>
        public bool RFStickTest { get; set; }

        /// <summary>Sends the frame (its length byte is put in front) and waits RF_WaitTimeout for the answer.</summary>
        public string RF_Output
        {
            set
            {
                byte[] frame = new byte[value.Length + 1];
                frame[0] = (byte)value.Length;
                for (int i = 0; i < value.Length; i++)
                    frame[i + 1] = (byte)value[i];
                byte[] recv = new byte[300];
                lastResult = RFStickTest ? STK_reset() : 0;
                if (lastResult == 0)
                    lastResult = RF_SendWithWOR
                        ? STK_sendWORBurstAndWait((byte)RFConfig.CW, 3, 1800, ref frame[0], (ushort)frame.Length, (uint)Math.Max(0, RF_WaitTimeout), ref recv[0], true, false)
                        : STK_SetRFPacketAndSendAndWait(ref frame[0], (ushort)frame.Length, (uint)Math.Max(0, RF_WaitTimeout), ref recv[0], true, false);
                ClipByteArrayData(recv);
                uint ackRes = 0;
                if (lastResult == 0 && RF_SetNextReceiveOk)
                    SendPhyAck((byte)CF.CF_SENDER, ref ackRes, false);
            }
        }

        /// <summary>The last frame received, its length byte first.</summary>
        public string RF_Input
        {
            get
            {
                char[] s = new char[lastReceived.Length];
                for (int i = 0; i < s.Length; i++)
                    s[i] = (char)lastReceived[i];
                return new string(s);
            }
        }

        /// <summary>"" when the last RF_Output went well, else its error as 8 hex digits.</summary>
        public string RF_ResultHexErrNr8
        {
            get { return lastResult == 0 ? "" : lastResult.ToString("X8"); }
        }
    }
}
