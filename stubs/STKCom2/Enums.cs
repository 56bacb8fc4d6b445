// Replacement for the enums of the radio stick library STKCom2.dll (outside code that can't be had).
// The values are this replacement's own; the frame layout they belong to is described in STKCom2Dll.cs.
namespace STKCom2
{
    /// <summary>Command codes that SendCmdPacket handles itself (any other code is an ELS command byte; 255 = raw send).</summary>
    public enum STKComOps : byte
    {
        CMD_CGetChallenge = 0xF1,
        CMD_CStartBroadcastUpload = 0xF2,
        CMD_AESChallengeParams = 0xF3,
    }

    /// <summary>Radio configuration of a wake-on-radio burst.</summary>
    public enum RFConfig : byte
    {
        CW = 1,
    }

    /// <summary>Packet ids (control field, frame byte [8]; byte [1] of a 3-byte control frame).</summary>
    public enum CF : byte
    {
        CF_SENDER = 0x20,
        CF_STATUS_ANSWER = 0x21,
        CF_DATA_QUERY = 0x30,
        CF_DATA_ANSWER = 0x31,
        CF_DATA_AFTERTHEQUERY = 0x32,
        CF_DATA_QUERY_PAGE2 = 0x34,
        CF_DATA_ANSWER_PAGE2 = 0x35,
        CF_DATA_AFTERTHEQUERY_PAGE2 = 0x36,
        CF_DATA_AFTERTHEQUERY_PAGE3 = 0x37,
    }

    /// <summary>Result codes (0 = OK).</summary>
    public enum ErrorCodes : uint
    {
        Failure_Timeout = 0x2000000B,
        Failure_Unknown = 0x30000000,
        End_of_Operation = 0x30000001,
    }
}
