using System;
using STKCom2;
using STKCom4;
using Xunit;

namespace Parts.Tests
{
    // 004 on the stand-in of the radio stick and its lock (stubs/STKCom2).
    public class STKCom4Tests
    {
        private static STKCom4Dll OpenStick()
        {
            STKCom4Dll stk = new STKCom4Dll();
            string port = "STANDIN";
            Assert.True(stk.FindPortNameAndOpen(ref port));
            return stk;
        }

        // As 002's Send_STKCom4: a frame built outside (here by SOLTEDORCom2) sent raw (cmd 255), encrypted under
        // the key the lock got by CMD_AESChallengeParams. 60 bytes go in 2 fragments, 120 in 3; reading the
        // block back brings the answer in as many parts.
        [Theory]
        [InlineData(60)]
        [InlineData(120)]
        public void SendCmdPacket_MultiFragmentCommand_GetsTheLocksAnswer(int size)
        {
            STKCom4Dll stk = OpenStick();
            byte[] key = new byte[16];
            new Random().NextBytes(key);
            uint dwRes = 0;
            byte[] rBuf = new byte[256];
            Assert.True(stk.SendCmdPacket((byte)STKComOps.CMD_AESChallengeParams, key, 16, ref dwRes, rBuf, 200, false));
            string key32 = BitConverter.ToString(key).Replace("-", "");
            stk.AESKey32 = key32;
            SOLTEDORCom2 coder = new SOLTEDORCom2 { AESKey32 = key32 };

            byte[] data = new byte[size];
            new Random().NextBytes(data);
            byte[] sBuf = new byte[256];
            coder.Build_PRO_RFCommand((byte)'W', stk.ReadSyncWordX(), sBuf, data, size);
            Assert.True(stk.SendCmdPacket(255, sBuf, sBuf[0] + 1, ref dwRes, rBuf, 500, false, 1, 0), dwRes.ToString("X8"));
            Assert.Equal(new byte[] { (byte)'W', 0, 0 }, new ArraySegment<byte>(rBuf, 0, 3));

            coder.Build_PRO_RFCommand((byte)'R', stk.ReadSyncWordX(), sBuf, data, 0);
            Assert.True(stk.SendCmdPacket(255, sBuf, sBuf[0] + 1, ref dwRes, rBuf, 500, false, 1, 0), dwRes.ToString("X8"));
            Assert.Equal(size, rBuf[2]);
            Assert.Equal(data, new ArraySegment<byte>(rBuf, 3, size));
        }

        [Fact]
        public void SendCmdPacket_LockDoesNotAnswer_GivesTimeout()
        {
            STKCom4Dll stk = OpenStick();
            uint dwRes = 0;
            stk.WriteSyncWord(0x1234, ref dwRes); // a sync word the lock doesn't listen on
            Assert.False(stk.SendCmdPacket((byte)'R', new byte[1], 0, ref dwRes, new byte[256], 50, false));
            Assert.Equal((uint)ErrorCodes.Failure_Timeout, dwRes);
        }
    }
}
