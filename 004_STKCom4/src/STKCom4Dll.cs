using System;
using STKCom2;
using System.Threading;

namespace STKCom4
{
    /// <summary>
    /// Das STKCom4.dll besteht aus der STKCom2.dll und einer Erweiterung die es ermöglicht 
    /// ELS Produkte zu verwalten und einen externen Steuerungskanal offen zu halten.
	/// Der über die STK212.dll angesprochene STick wird von beiden Dlls genuzt. Wobei eine Blockierung
	/// der Ressource vermieden wird.
    /// </summary>
    public class STKCom4Dll : STKCom2Dll
    {
        private SOLTEDORCom2 DC2;

        public STKCom4Dll()
            : base()
        {
            // ELSCommunication is set before anything else so the base class never blocks the
            // external control thread.
            ELSCommunication = true; //der blockiert nie den externen Steuerungsthread
            WAIT_PHY_ACK_TIMEOUT = 200; //damit der externe Steuerungsbetrieb nicht lange blockiert ist das ELSComm hart auf 200ms gesetzt.
            DC2 = new SOLTEDORCom2();
        }

        /// <summary>
        /// Sammelfunktion um alles aufzuräumen.
        /// </summary>
        public override void CleanUp()
        {
            // Dropping DC2 makes any later use of this instance fail, so CleanUp must be the last
            // call.
            DC2 = null;
            base.CleanUp();
        }

        /// <summary>
        /// Zum Aufbau einer verschlüsselten Verbindung können hier Passwörter übergeben werden,
        /// die den 128Bit AESSchlüssel bilden. Bei ELS müssen diese über eine Challenge (ELSComm Teil) ausgetauscht werden.
        /// </summary>
        public string AESKey32
        {
            get { return DC2.AESKey32; }
            set { DC2.AESKey32 = value; }
        }

        /// <summary>
        /// Bei CloseCube-Geräten muss man hier die SNr des Modules angeben mit dem kommuniziert werden soll.
        /// Sollte dieses nicht der Default-Client sein.
        /// </summary>
        public byte[] DeviceTypSNr
        {
            get { return DC2.DeviceTypSNr; }
            set { DC2.DeviceTypSNr = value; }
        }


        /// <summary>
        /// erweitert um Angabe von RFSequenceNr und AESSequenceNr
        /// </summary>
        /// <param name="cmd"></param>
        /// <param name="bSendData"></param>
        /// <param name="Length"></param>
        /// <param name="dwRes"></param>
        /// <param name="bRecvData"></param>
        /// <param name="WaitTimeout"></param>
        /// <param name="SendViaWOR"></param>
        /// <param name="RF_SequenceNr"></param>
        /// <param name="AES_SequenceNr"></param>
        /// <returns></returns>
        public override bool SendCmdPacket(byte cmd, byte[] bSendData, int Length, ref UInt32 dwRes, byte[] bRecvData, UInt32 WaitTimeout, bool SendViaWOR, byte RF_SequenceNr, int AES_SequenceNr)
        {
            // The sequence numbers are stored on DC2 and used by the Build calls of the next
            // SendCmdPacket. They apply only to that call chain on this instance.
            DC2.RFSequenceNr = RF_SequenceNr;
            DC2.AESSequenceNr = AES_SequenceNr;
            return (SendCmdPacket(cmd, bSendData, Length, ref dwRes, bRecvData, WaitTimeout, SendViaWOR));
        }

        /// <summary>
        /// Ersetzt STKComDll.STK_sendWORBurstAndWait() funktionsgleich um die Möglichkeit, verschlüsselte Befehle abzusenden.
        /// </summary>
        /// <param name="bCmd">Befehlscode</param>
        /// <param name="bSendData">pointer auf Daten</param>
        /// <param name="Length">Länge der Daten</param>
        /// <param name="dwRes">Rückgabewert</param>
        /// <param name="bRecvData">pointer auf Antwortdaten</param>
        /// <param name="WaitTimeout">wie lange wird gewartet</param>
        /// <param name="SendViaWOR">mit oder ohne WOR senden</param>
        public override bool SendCmdPacket(byte bCmd, byte[] bSendData, int Length, ref UInt32 dwRes, byte[] bRecvData, UInt32 WaitTimeout, bool SendViaWOR)
        {
            byte[] bSendBuf1 = new byte[300];
            // Fragment buffers hold the 12-byte header plus at most 50 data bytes, so they need at
            // least 62 bytes. The comment's 53 is the original limit and 64 satisfies both.
            byte[] bSendBuf2 = new byte[64]; //als zusätzlicher Buffer soll er nich kleiner sein als 53
            byte[] bSendBuf3 = new byte[64]; //als zusätzlicher Buffer soll er nich kleiner sein als 53
            byte[] bRecvBuf = new byte[300];

            UInt16 bSendLength;
            bool Acknowledge, AES_cmd;
            int FragmentCount;
            bool bRecvValid;
            byte RecvCmdCode;

            //Challenge
            if (bCmd == (byte)STKComOps.CMD_CGetChallenge)
            {
                // The challenge handshake runs in two rounds, challenge and then the GoButton
                // command. Each round is answered with SendPhyAck before the next is sent.
                DC2.Build_PRO_RFChallengeCmd(ReadSyncWordX(), bSendBuf1);
                bSendLength = (ushort)(bSendBuf1[0] + 1);
                // The challenge round passes Acknowledge=false to both the send and the following
                // SendPhyAck. The GoButton round passes true.
                Acknowledge = false; //von DC2.Build_PRO_RFChallengeCmd() festgelegt wird von ELS aber nicht bestätigt

                if (SendViaWOR)
                {
                    dwRes = STK_reset();
                    if (dwRes != 0)
                        return false;
                    // WOR paths reset the stick first and return its error unchanged if the reset
                    // fails. The short sleep gives the device time to boot before the burst.
                    Thread.Sleep(2); //der ELS braucht jetzt besonders lange für den Bootup

                    dwRes = STK_sendWORBurstAndWait((byte)RFConfig.CW, 3, 1800, ref bSendBuf1[0], bSendLength, WaitTimeout, ref bRecvBuf[0], true, Acknowledge);

                }
                else
                {
                    dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf1[0], bSendLength, WaitTimeout, ref bRecvBuf[0], true, Acknowledge);
                }
                if (dwRes != 0)
                    return false;

                if (!DC2.Check_PRO_RFChallengeAnswer(ReadSyncWordX(), bRecvBuf, bRecvData, ref dwRes))
                    return false;

                if (!SendPhyAck((byte)CF.CF_SENDER, ref dwRes, Acknowledge))
                    return false;

                // The buffer is cleared so no challenge bytes are left behind the shorter GoButton
                // packet.
                Array.Clear(bSendBuf1, 0, bSendBuf1.Length);


                DC2.Build_PRO_RFGoButtonCmd(ReadSyncWordX(), bRecvData, bSendBuf1);
                bSendLength = (ushort)(bSendBuf1[0] + 1);
                Acknowledge = true;

                dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf1[0], bSendLength, WaitTimeout, ref bRecvBuf[0], true, Acknowledge);

                if (dwRes != 0)
                    return false;

                Boolean needsButton = false;
                if (!DC2.Check_PRO_RFGoButtonAnswer(ReadSyncWordX(), bRecvBuf, bRecvData, ref dwRes, ref needsButton))
                    return false;
                if (!SendPhyAck((byte)CF.CF_SENDER, ref dwRes, Acknowledge))
                    return false;

                // Caller sees the result in bRecvData: first byte 1 (second byte 2) when the
                // device still needs a button press, 0 when it does not.
                if (needsButton)
                {
                    bRecvData[0] = 1;
                    bRecvData[1] = 2;
                }
                else
                    bRecvData[0] = 0;


                return true;
            }

            if (bCmd == (byte)STKComOps.CMD_CStartBroadcastUpload) //einmalige Datenübertragung
            {
                DC2.Build_PRO_RFData0Cmd((byte)STKComOps.CMD_CStartBroadcastUpload, 1, ReadSyncWordX(), bSendBuf1);
                bSendLength = (ushort)(bSendBuf1[0] + 1);
                Acknowledge = true;

                if (SendViaWOR)
                {
                    dwRes = STK_reset();
                    if (dwRes != 0)
                        return false;
                    Thread.Sleep(2); //der ELS braucht jetzt besonders lange für den Bootup

                    // Broadcast upload waits a fixed 20 ms instead of WaitTimeout, in both the WOR
                    // and the direct path.
                    dwRes = STK_sendWORBurstAndWait((byte)RFConfig.CW, 3, 1800, ref bSendBuf1[0], bSendLength, 20, ref bRecvBuf[0], true, Acknowledge);

                }
                else
                {
                    dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf1[0], bSendLength, 20, ref bRecvBuf[0], true, Acknowledge);
                }

                // For broadcast upload a timeout counts as success, because the device need not
                // answer. The final SendPhyAck is still sent on timeout.
                if (dwRes == 0)
                {
                    if (!DC2.Check_PRO_RFData0Answer(bCmd, ReadSyncWordX(), bRecvBuf, ref dwRes))
                    {
                        // This code from the data check is accepted when the buffer holds a PhyAck
                        // (ID 16, sequence 1) instead of a data answer. dwRes is then cleared.
                        if (dwRes == 0x30005000u)
                        {
                            uint dwAckRes = 0;
                            CheckForPhyAck(bRecvBuf, (byte)16, (byte)1, ref dwAckRes);
                            if (dwAckRes == 0)
                                dwRes = 0;
                        }
                        if (dwRes != 0)
                            return false;
                    }
                }
                else if (dwRes != (uint)ErrorCodes.Failure_Timeout)
                    return false;

                //die Quittung muss immer gesendet werden
                if (!SendPhyAck((byte)CF.CF_SENDER, ref dwRes, Acknowledge))
                    return false;

                bRecvData[0] = 0;
                return true;
            }

            AES_cmd = false;
            // Command code 255 sends bSendData as-is. Its first byte must already be the packet
            // length minus one, because bSendLength is taken from it below.
            if (bCmd == 255) //direkt etwas senden, als drauflosschicken, Sendebuffer nicht anfassen
            {
                Array.Copy(bSendData, bSendBuf1, Length);
            }
            else
            {
                DC2.Build_PRO_RFCommand(bCmd, ReadSyncWordX(), bSendBuf1, bSendData, Length);
                AES_cmd = (bCmd == (byte)STKComOps.CMD_AESChallengeParams); //schaltet unten Auswertung von Split_paket aus
            }
            bSendLength = (ushort)(bSendBuf1[0] + 1);
            FragmentCount = 1;
            // The CMD_AESChallengeParams packet is never split, even when longer than 62 bytes. It
            // is sent whole.
            if (bSendLength > 62 && !AES_cmd) //Paket splitten
            {
                int SplitLength;
                // Only two packet IDs may be split. Any other oversized packet ends with
                // Failure_Unknown, so nothing is sent.
                switch (bSendBuf1[8]) //PacketID
                {
                    case (byte)CF.CF_DATA_QUERY:
                        // The total length fixes the size of the tail: 78 → 16, 94 → 32, 110 → 48
                        // bytes. For 78 the first fragment carries bytes 0..61 (length byte 61, so
                        // 62 bytes in all), and the second carries a copy of the 12-byte header
                        // plus bytes 62..77. That gives it a length byte of 11+16=27. Any other
                        // length returns 0x3F2FFFFF unsent.
                        switch (bSendLength)
                        {
                            case 78:
                                SplitLength = 16;
                                break;
                            case 94:
                                SplitLength = 32;
                                break;
                            case 110:
                                SplitLength = 48;
                                break;
                            default:
                                dwRes = 0x3F2FFFFFu;
                                return false;
                        }
                        //neue PaketLänge im 1. Paket = 61
                        bSendBuf1[0] = 61;
                        //Länge der Daten im 1. Paket = 50.
                        bSendBuf1[6] = 50;
                        //PacketID im 1. Paket
                        bSendBuf1[8] = (byte)CF.CF_DATA_ANSWER;
                        //neue Länge für RF:SendAndWait
                        bSendLength = (ushort)(bSendBuf1[0] + 1);

                        //ganzen Paketspeicher kopieren
                        Array.Copy(bSendBuf1, bSendBuf2, 12);
                        //ab 0x3E den Rest des Buffers ersetzen
                        Array.Copy(bSendBuf1, 62, bSendBuf2, 12, SplitLength);
                        //im 2. Paket neuen Inhalt für LÄNGE und Datenlänge ersetzen
                        bSendBuf2[0] = (byte)(11 + SplitLength);
                        //im 2. Paket Datenlänge zurücksetzen
                        bSendBuf2[6] = (byte)(SplitLength);
                        //im 2. Paket PacketID
                        bSendBuf2[8] = (byte)CF.CF_DATA_AFTERTHEQUERY;

                        FragmentCount = 2;
                        break;
                    case (byte)CF.CF_DATA_QUERY_PAGE2:
                        // The three-page split covers 126, 142 and 158 bytes. Fragment 1 takes
                        // bytes 0..61 and fragment 2 takes 62..111 (50 data bytes). Fragment 3
                        // takes the rest from 112: 126-112=14, 142-112=30, 158-112=46. Other
                        // lengths return 0x3F3FFFFF.
                        switch (bSendLength)
                        {
                            case 126:
                                //erste Paketlänge
                                SplitLength = 14;
                                break;
                            case 142:
                                //zweite Paketlänge
                                SplitLength = 30;
                                break;
                            case 158:
                                //dritte Paketlänge
                                SplitLength = 46;
                                break;
                            default:
                                dwRes = 0x3F3FFFFFu;
                                return false;
                        }
                        //neue PaketLänge im 1. Paket = 61
                        bSendBuf1[0] = 61;
                        //Länge der Daten im 1. Paket = 50.
                        bSendBuf1[6] = 50;
                        //PacketID im 1. Paket
                        bSendBuf1[8] = (byte)CF.CF_DATA_ANSWER_PAGE2;
                        //neue Länge für RF:SendAndWait
                        bSendLength = (ushort)(bSendBuf1[0] + 1);

                        //ganzen Paketspeicher kopieren
                        Array.Copy(bSendBuf1, bSendBuf2, 12);
                        //ab 0x3E den Rest des Buffers ersetzen
                        Array.Copy(bSendBuf1, 62, bSendBuf2, 12, 50);
                        //im 2. Paket neuen Inhalt für LÄNGE und Datenlänge ersetzen
                        bSendBuf2[0] = 61;
                        //im 2. Paket Datenlänge zurücksetzen
                        bSendBuf2[6] = (byte)(50);
                        //im 2. Paket PacketID
                        bSendBuf2[8] = (byte)CF.CF_DATA_AFTERTHEQUERY_PAGE2;

                        //ganzen Paketspeicher kopieren
                        Array.Copy(bSendBuf1, bSendBuf3, 12);
                        //ab 0x70 den Rest des Buffers ersetzen
                        Array.Copy(bSendBuf1, 112, bSendBuf3, 12, SplitLength);
                        //im 3. Paket neuen Inhalt für LÄNGE und Datenlänge ersetzen
                        bSendBuf3[0] = (byte)(11 + SplitLength);
                        //im 3. Paket Datenlänge zurücksetzen
                        bSendBuf3[6] = (byte)(SplitLength);
                        //im 3. Paket PacketID
                        bSendBuf3[8] = (byte)CF.CF_DATA_AFTERTHEQUERY_PAGE3;
                        FragmentCount = 3;

                        break;
                    default:
                        dwRes = (uint)ErrorCodes.Failure_Unknown;
                        return false;
                }
            }

            // Every fragment goes out without a requested acknowledge. Intermediate fragments
            // instead check the device's PhyAck themselves (sequence 1, then 2), and only the last
            // fragment waits with the caller's WaitTimeout and reads its answer into bRecvBuf.
            Acknowledge = false; //ist für die Mutiframesendung immer false
            if (SendViaWOR)
            {
                dwRes = STK_reset();
                if (dwRes != 0)
                    return false;
                Thread.Sleep(2); //der ELS braucht jetzt besonders lange für den Bootup

                //für Multifragment senden geht die PhyAckVerarbeitung in die bRecvData mit rein. Mit einem letzten Ack wird der Block beendet
                //und beim Empfang der Ack des ELS' muss nichts mehr ausgewertet werden.
                if (FragmentCount > 1)
                {
                    // Intermediate fragments wait only WAIT_PHY_ACK_TIMEOUT (200 ms from the
                    // constructor), not the caller's timeout. CheckForPhyAck overwrites dwRes, so
                    // a send error is replaced by its result.
                    dwRes = STK_sendWORBurstAndWait((byte)RFConfig.CW, 3, 1800, ref bSendBuf1[0], bSendLength, WAIT_PHY_ACK_TIMEOUT, ref bRecvBuf[0], false, Acknowledge);
                    CheckForPhyAck(bRecvBuf, (byte)16, (byte)1, ref dwRes);
                    if (dwRes != 0)
                        return false;
                }
                else
                    dwRes = STK_sendWORBurstAndWait((byte)RFConfig.CW, 3, 1800, ref bSendBuf1[0], bSendLength, WaitTimeout, ref bRecvBuf[0], true, Acknowledge);

            }
            else
            {
                if (FragmentCount > 1)

                {
                    dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf1[0], bSendLength, WAIT_PHY_ACK_TIMEOUT, ref bRecvBuf[0], false, Acknowledge);
                    CheckForPhyAck(bRecvBuf, (byte)16, (byte)1, ref dwRes);
                    if (dwRes != 0)
                        return false;
                }
                else
                    dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf1[0], bSendLength, WaitTimeout, ref bRecvBuf[0], true, Acknowledge);
            }
            //das ist nur ein kompletter "if(bStatus == 0)" block
            if (dwRes != 0)
                return false;

            if (FragmentCount > 1)
            {
                bSendLength = (ushort)(bSendBuf2[0] + 1);
                if (FragmentCount == 3)
                {
                    dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf2[0], bSendLength, WAIT_PHY_ACK_TIMEOUT, ref bRecvBuf[0], false, Acknowledge);
                    CheckForPhyAck(bRecvBuf, (byte)16, (byte)2, ref dwRes);

                    if (dwRes != 0)
                        return false;

                    bSendLength = (ushort)(bSendBuf3[0] + 1);
                    dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf3[0], bSendLength, WaitTimeout, ref bRecvBuf[0], true, Acknowledge);
                }
                else
                    dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf2[0], bSendLength, WaitTimeout, ref bRecvBuf[0], true, Acknowledge);

                //das ist nur ein kompletter "if(bStatus == 0)" block
                if (dwRes != 0)
                    return false;
            }

            bRecvValid = false;
            RecvCmdCode = bRecvBuf[8];
            // Only a first answer with ID CF_DATA_ANSWER or CF_DATA_ANSWER_PAGE2 starts the
            // multi-part receive. Any other answer goes straight to the single-packet path at the
            // end.
            if (RecvCmdCode == ((byte)CF.CF_DATA_ANSWER) || RecvCmdCode == ((byte)CF.CF_DATA_ANSWER_PAGE2))
                bRecvValid = true;

            if (bRecvValid)
            {
                //da ein EventPackage sofort nachgesendet wird, ist in diesem Paket ein Sendepaket für einen ANSWER-Paket
                //erforderlich. Gefühlt gehört auf dem ELS bei älteren FW's die Auswertung vor das Senden des Events,
                //aber zumindest das TakeASnapshotCmd benötigt auch einen etwas längeren Delay.
                byte[] bRecvBuf2 = { 0x02, 0x20, 0xc1 };
                byte[] bRecvBuf3 = new byte[300];
                byte[] bRecvBuf4 = new byte[300];
                byte RecvCmdCode2 = 0;
                byte RecvCmdCode3 = 0;

                // Each further answer part is requested by sending the fixed three-byte packet
                // after PhyAckDelay. Error codes are ORed with 0xD000 for the second part and
                // 0xE000 for the third, so the caller can tell which request failed.
                Thread.Sleep(PhyAckDelay);
                dwRes = STK_SetRFPacketAndSendAndWait(ref bRecvBuf2[0], 3, WaitTimeout, ref bRecvBuf3[0], false, false);
                if (dwRes != 0)
                {
                    dwRes = dwRes | 0xD000u;
                    return false;
                }

                //weitermachen auf Basis des zweiten Empfangs
                RecvCmdCode2 = bRecvBuf3[8];

                // A third part is requested only after PAGE2 was answered by AFTERTHEQUERY_PAGE2.
                bRecvValid = (RecvCmdCode == ((byte)CF.CF_DATA_ANSWER_PAGE2) && RecvCmdCode2 == ((byte)CF.CF_DATA_AFTERTHEQUERY_PAGE2));
                if (bRecvValid)
                {
                    Thread.Sleep(PhyAckDelay);
                    dwRes = STK_SetRFPacketAndSendAndWait(ref bRecvBuf2[0], 3, WaitTimeout, ref bRecvBuf4[0], false, false);
                    if (dwRes != 0)
                    {
                        dwRes = dwRes | 0xE000u;
                        return false;
                    }
                    else
                        RecvCmdCode3 = bRecvBuf4[8];
                }


                // The closing acknowledge is sent before any part is decoded, so the device is
                // released even when decoding then fails.
                if (!SendPhyAck((byte)CF.CF_SENDER, ref dwRes, true))
                    return false;


                // Each part is passed to Check_PRO_RFCmdAnswer with the same bRecvData, in receive
                // order. If the part IDs match neither the two-part nor the three-part pattern,
                // 0x3000FFFF is returned.
                if (RecvCmdCode2 == ((byte)CF.CF_DATA_AFTERTHEQUERY))
                {
                    if (!DC2.Check_PRO_RFCmdAnswer(ReadSyncWordX(), bRecvBuf, bRecvData, ref dwRes))
                    {
                        // On a failed check the raw buffer is handed to ClipByteArrayData before
                        // returning false.
                        ClipByteArrayData(bRecvBuf); //Transparent-Mode aktviert
                        return false;
                    }

                    if (!DC2.Check_PRO_RFCmdAnswer(ReadSyncWordX(), bRecvBuf3, bRecvData, ref dwRes))
                    {
                        ClipByteArrayData(bRecvBuf3); //Transparent-Mode aktiviert
                        return false;
                    }

                    return true;
                }
                else
                    if (RecvCmdCode3 == ((byte)CF.CF_DATA_AFTERTHEQUERY_PAGE3))
                    {
                        if (!DC2.Check_PRO_RFCmdAnswer(ReadSyncWordX(), bRecvBuf, bRecvData, ref dwRes))
                        {
                            ClipByteArrayData(bRecvBuf); //Transparent-Mode aktviert
                            return false;
                        }

                        if (!DC2.Check_PRO_RFCmdAnswer(ReadSyncWordX(), bRecvBuf3, bRecvData, ref dwRes))
                        {
                            ClipByteArrayData(bRecvBuf3); //Transparent-Mode aktiviert
                            return false;
                        }

                        if (!DC2.Check_PRO_RFCmdAnswer(ReadSyncWordX(), bRecvBuf4, bRecvData, ref dwRes))
                        {
                            ClipByteArrayData(bRecvBuf4); //Transparent-Mode aktiviert
                            return false;
                        }

                        return true;
                    }

                dwRes = 0x3000FFFFu;
                return false;
            }

            if (!SendPhyAck((byte)CF.CF_SENDER, ref dwRes, true))
                return false;

            if (!DC2.Check_PRO_RFCmdAnswer(ReadSyncWordX(), bRecvBuf, bRecvData, ref dwRes))
            {
                ClipByteArrayData(bRecvBuf); //Transparent-Mode aktviert
                return false;
            }

            return true;
        }

        /// <summary>
        /// wertet ein ELS-Paket aus, das asynchron zum Master gesendet wird.
        /// </summary>
        /// <param name="bProCmd">optionaler Parameter bei dem das ELStatus-Bit (7Bit) ausgefiltert wird und so zurückgegeben wird</param>
        /// <param name="dwRes">Rückgabewert</param>
        /// <param name="bRecvBuf">der RF-Receiver (buffer for problack acknowledge)</param>
        /// <param name="bRecvData1">die empfangenen Daten bReceiveData1 im nicht-verschlüsselten Zustand</param>
        /// <returns></returns>
        public override byte[] ELSAditionalReceivedPackageHandler(ref byte bProCmd, ref uint dwRes, byte[] bRecvBuf, byte[] bRecvData1)
        {
            // Returns null when the packet is not for this handler, or when the matching
            // acknowledge failed. Otherwise bSendData is what Check_PRO_RFData produced or a
            // one-byte array. bProCmd is 255 when no command was recognised.
            byte[] bSendData = null;

            bProCmd = 255;
            dwRes = 0;

            byte[] bSendBuf1 = null;

            Boolean bAck = false;

            // bRecvBuf is cleared first so stale bytes are never read by the PhyAck checks below.
            Array.Clear(bRecvBuf, 0, bRecvBuf.Length);
            if (DC2.Check_PRO_RFData(ReadSyncWordX(), bRecvData1, ref bProCmd, ref bSendData, ref dwRes)) //es handelt sich um ein Paket von ELS2NetADV
            {
                switch (bProCmd)
                {
                    case 0:
                        if (SendPhyAck((byte)CF.CF_SENDER, ref dwRes, true))
                        {
                            bSendBuf1 = new byte[18];
                            DC2.Build_PRO_RFInitAnswer1(ReadSyncWordX(), bSendBuf1, bSendData);

                            //das Acknowledge beim InitAnfrage ist standardmäßig an. 
                            dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf1[0], 18, WAIT_PHY_ACK_TIMEOUT, ref bRecvBuf[0], false, true);
                            // The init answer expects two acknowledges: first a status answer,
                            // then a PhyAck. Only when the first check yields End_of_Operation is
                            // the second checked, and bAck is set only if it passes.
                            CheckForPhyAck(bRecvBuf, (byte)CF.CF_STATUS_ANSWER, (byte)1, ref dwRes); //innere Zusatz-Quittung, ELS sendet immer
                            if (dwRes == (uint)ErrorCodes.End_of_Operation)
                            {
                                dwRes = 0;
                                CheckForPhyAck(bRecvBuf, (byte)16, (byte)1, ref dwRes); //äußere Zusatz-Quittung auf Acknowledge reagieren
                                bAck = dwRes == 0;
                            }
                        }
                        break;
                    case 1:
                        if (SendPhyAck((byte)CF.CF_SENDER, ref dwRes, true))
                        {
                            bSendBuf1 = new byte[12];
                            DC2.Build_PRO_RFStatusAnswer1(ReadSyncWordX(), bSendBuf1);
                            bSendBuf1[5] = 1; //Error/Delayed
                            // The status answer is repeated up to three times. The first two wait
                            // 20 ms and accept either a timeout or a repeated status request
                            // (bProCmd 1), while the last waits for a PhyAck. Any other packet
                            // stops with 0x30002005.
                            dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf1[0], 12, 20, ref bRecvBuf[0], true, false);
                            if (dwRes == 0 || dwRes == (uint)ErrorCodes.Failure_Timeout)
                            {
                                bool bOk = true;
                                if (dwRes == 0)
                                {
                                    // A temporary buffer is used so the repeated request does not
                                    // overwrite bSendData.
                                    byte[] bTemp = null; //nur simulieren damit die Wiederholung der Status-Anfrage nicht wieder an ekennen überschrieben wird.
                                    bOk = DC2.Check_PRO_RFData(ReadSyncWordX(), bRecvBuf, ref bProCmd, ref bTemp, ref dwRes);
                                    if (bOk)
                                    {
                                        bOk = (bProCmd == 1); //212:nicht das was erwartet wurde StatusAnswer
                                        if (!bOk)
                                            dwRes = 0x30002005u;
                                    }
                                }
                                // bAck is always false in this case, because it is set only in
                                // case 0. These acknowledges are therefore sent without a
                                // requested acknowledge.
                                if (bOk && SendPhyAck((byte)CF.CF_SENDER, ref dwRes, bAck))
                                {
                                    DC2.Build_PRO_RFStatusAnswer1(ReadSyncWordX(), bSendBuf1);
                                    bSendBuf1[5] = 1; //Error/Delayed
                                    dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf1[0], 12, 20, ref bRecvBuf[0], true, false);
                                    if (dwRes == 0 || dwRes == (uint)ErrorCodes.Failure_Timeout)
                                    {
                                        bOk = true;
                                        if (dwRes == 0)
                                        {
                                            byte[] bTemp = null; //nur simulieren damit die Wiederholung der Status-Anfrage nicht wieder an ekennen überschrieben wird.
                                            bOk = DC2.Check_PRO_RFData(ReadSyncWordX(), bRecvBuf, ref bProCmd, ref bTemp, ref dwRes);
                                            if (bOk)
                                            {
                                                bOk = (bProCmd == 1); //212:nicht das was erwartet wurde StatusAnswer
                                                if (!bOk)
                                                    dwRes = 0x30002005u;
                                            }
                                        }
                                        if (bOk && SendPhyAck((byte)CF.CF_SENDER, ref dwRes, bAck))
                                        {
                                            DC2.Build_PRO_RFStatusAnswer1(ReadSyncWordX(), bSendBuf1);
                                            bSendBuf1[5] = 1; //Error/Delayed

                                            dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf1[0], 12, WAIT_PHY_ACK_TIMEOUT, ref bRecvBuf[0], false, true);
                                            CheckForPhyAck(bRecvBuf, (byte)16, (byte)1, ref dwRes); //innere Zusatz-Quittung
                                        }
                                    }
                                }
                            }

                            // After a status request the caller always gets a one-byte array,
                            // whatever the outcome of the repetitions.
                            bSendData = new byte[1];
                        }
                        break;
                    case 3:

                        if (SendPhyAck((byte)CF.CF_SENDER, ref dwRes, true))
                        {
                            bSendBuf1 = new byte[12];
                            // Event, status and other requests each get an acknowledge, then an
                            // answer that must itself be acknowledged by a PhyAck (ID 16, sequence
                            // 1) within WAIT_PHY_ACK_TIMEOUT.
                            DC2.Build_PRO_RFEventAnswer1(ReadSyncWordX(), bSendBuf1);

                            dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf1[0], 12, WAIT_PHY_ACK_TIMEOUT, ref bRecvBuf[0], false, true);
                            CheckForPhyAck(bRecvBuf, (byte)16, (byte)1, ref dwRes); //innere Zusatz-Quittung
                        }
                        break;
                    case 4:
                        if (SendPhyAck((byte)CF.CF_SENDER, ref dwRes, true))
                        {
                            bSendBuf1 = new byte[12];
                            DC2.Build_PRO_RFStatusAnswer1(ReadSyncWordX(), bSendBuf1);
                            dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf1[0], 12, WAIT_PHY_ACK_TIMEOUT, ref bRecvBuf[0], false, true);
                            CheckForPhyAck(bRecvBuf, (byte)16, (byte)1, ref dwRes); //innere Zusatz-Quittung
                        }
                        break;

                    case 7:
                        if (SendPhyAck((byte)CF.CF_SENDER, ref dwRes, true))
                        {
                            bSendBuf1 = new byte[12];
                            DC2.Build_PRO_RFStatusAnswer1(ReadSyncWordX(), bSendBuf1);
                            dwRes = STK_SetRFPacketAndSendAndWait(ref bSendBuf1[0], 12, WAIT_PHY_ACK_TIMEOUT, ref bRecvBuf[0], false, true);
                            CheckForPhyAck(bRecvBuf, (byte)16, (byte)1, ref dwRes); //innere Zusatz-Quittung
                        }
                        break;

                    case 9:
                        // Requests 9 and 11 are only acknowledged; the one-byte result tells the
                        // caller they were handled.
                        if (SendPhyAck((byte)CF.CF_SENDER, ref dwRes, true))
                        {
                            bSendData = new byte[1];
                        }
                        break;
                    case 11:
                        if (SendPhyAck((byte)CF.CF_SENDER, ref dwRes, true))
                        {
                            bSendData = new byte[1];
                        }
                        break;
                }
            }
            return bSendData;
        }
    }
}
