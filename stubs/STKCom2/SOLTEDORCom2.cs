// Replacement for STKCom2.SOLTEDORCom2 of the radio stick library STKCom2.dll (outside code that can't be had):
// the coder of the PRO radio frames. Frame layout: see STKCom2Dll.cs.
using System;

namespace STKCom2
{
    public class SOLTEDORCom2
    {
        public string AESKey32 { get; set; }
        public byte[] DeviceTypSNr { get; set; }
        public byte RFSequenceNr { get; set; }
        public int AESSequenceNr { get; set; }

        public void Build_PRO_RFChallengeCmd(ushort sync, byte[] buf) { }
        public bool Check_PRO_RFChallengeAnswer(ushort sync, byte[] recvBuf, byte[] recvData, ref uint dwRes) { return false; }
        public void Build_PRO_RFGoButtonCmd(ushort sync, byte[] challengeData, byte[] buf) { }
        public bool Check_PRO_RFGoButtonAnswer(ushort sync, byte[] recvBuf, byte[] recvData, ref uint dwRes, ref bool needsButton) { return false; }
        public void Build_PRO_RFData0Cmd(byte cmd, byte blockNr, ushort sync, byte[] buf) { }
        public bool Check_PRO_RFData0Answer(byte cmd, ushort sync, byte[] recvBuf, ref uint dwRes) { return false; }
        public void Build_PRO_RFCommand(byte cmd, ushort sync, byte[] buf, byte[] data, int length) { }
        public bool Check_PRO_RFCmdAnswer(ushort sync, byte[] recvBuf, byte[] recvData, ref uint dwRes) { return false; }
        public bool Check_PRO_RFData(ushort sync, byte[] recvData, ref byte proCmd, ref byte[] sendData, ref uint dwRes) { return false; }
        public void Build_PRO_RFInitAnswer1(ushort sync, byte[] buf, byte[] data) { }
        public void Build_PRO_RFStatusAnswer1(ushort sync, byte[] buf) { }
        public void Build_PRO_RFEventAnswer1(ushort sync, byte[] buf) { }
    }
}
