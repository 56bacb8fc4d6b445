/*
 * Plain mutable holder pairing a UUID byte array with a characteristic handle and a connection
 * handle, without logic.
 */
namespace belvara
{
    public class SOLTEDORBleDongleAttributeCientInformation
    {
        /// <summary>
        /// Null until assigned, while both handles default to zero.
        /// </summary>
        public byte[] UUID {
            get;
            set;
        }

        public int CharacteristicHandle {
            get;
            set;
        }

        public int ConnectionHandle {
            get;
            set;
        }
    }
}
