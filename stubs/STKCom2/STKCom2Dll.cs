// Replacement for STKCom2.STKCom2Dll of the radio stick library STKCom2.dll (outside code that can't be had;
// the real one drives the CC1101 USB stick through the native STK212.dll). Only the members that 004, 001
// and 002 use. The STK_* primitives talk to StickStandIn (a device stand-in, see StickStandIn.cs).
using System;
using System.Threading;

namespace STKCom2
{
    public delegate void DataSendEventHandler(uint dwRes, byte[] bSendData);
    public delegate void DataReceivedEventHandler(uint dwRes, byte bProCmd, bool HandleReceivedPackets, byte[] bRecvData1, byte[] bRecvData2);

    public class STKCom2Dll
    {
        public event DataSendEventHandler DataSend;
        public event DataReceivedEventHandler DataReceived;

        protected bool ELSCommunication;
        protected uint WAIT_PHY_ACK_TIMEOUT = 500;
        protected int PhyAckDelay = 20;

        private string _PortName = "";

        public STKCom2Dll()
        {
        }

        public string PortName
        {
            get { return _PortName; }
        }

        public virtual void CleanUp()
        {
        }

        public bool FindPortNameAndOpen(ref string portName)
        {
            return false;
        }

        public ushort ReadSyncWordX()
        {
            return 0;
        }

        public void WriteSyncWord(ushort syncWord, ref uint dwRes)
        {
        }

        public bool SetAllRegisterCC1101(byte[] registers, ref uint dwRes)
        {
            return false;
        }

        public bool SetPATableCC1101(byte[] paTable, ref uint dwRes)
        {
            return false;
        }

        public bool GetAutoSetNextReceive()
        {
            return false;
        }

        public bool StartReceiveThread(uint milliSeconds, bool autoSetNextReceive, bool handleReceivedPackets, ref uint transactionId)
        {
            return false;
        }

        public bool CancelReceive(ref uint transactionId)
        {
            return true;
        }

        public virtual bool SendCmdPacket(byte cmd, byte[] bSendData, int Length, ref uint dwRes, byte[] bRecvData, uint WaitTimeout, bool SendViaWOR, byte RF_SequenceNr, int AES_SequenceNr)
        {
            return SendCmdPacket(cmd, bSendData, Length, ref dwRes, bRecvData, WaitTimeout, SendViaWOR);
        }

        public virtual bool SendCmdPacket(byte cmd, byte[] bSendData, int Length, ref uint dwRes, byte[] bRecvData, uint WaitTimeout, bool SendViaWOR)
        {
            return false;
        }

        public virtual byte[] ELSAditionalReceivedPackageHandler(ref byte bProCmd, ref uint dwRes, byte[] bRecvBuf, byte[] bRecvData1)
        {
            return null;
        }

        protected uint STK_reset()
        {
            return 0;
        }

        protected uint STK_sendWORBurstAndWait(byte rfConfig, int repeat, int burstMs, ref byte sendBuf, ushort length, uint timeout, ref byte recvBuf, bool waitAnswer, bool acknowledge)
        {
            return 0;
        }

        protected uint STK_SetRFPacketAndSendAndWait(ref byte sendBuf, ushort length, uint timeout, ref byte recvBuf, bool waitAnswer, bool acknowledge)
        {
            return 0;
        }

        protected bool SendPhyAck(byte cf, ref uint dwRes, bool acknowledge)
        {
            return false;
        }

        protected void CheckForPhyAck(byte[] recvBuf, byte packetId, byte sequence, ref uint dwRes)
        {
        }

        protected void ClipByteArrayData(byte[] recvBuf)
        {
        }

        // String facade used by 001 (domcom5e).
        public string RF_Settings { get; set; }
        public string RF_Output { set { } }
        public string RF_Input { get { return ""; } }
        public string RF_ResultHexErrNr8 { get { return ""; } }
        public int RF_WaitTimeout { get; set; }
        public bool RF_SendWithWOR { get; set; }
        public bool RF_SetNextReceiveOk { get; set; }
        public bool RFStickTest { get; set; }
    }
}
