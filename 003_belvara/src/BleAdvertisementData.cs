using System;
using System.Text;
using System.Collections;
using System.Collections.Generic;


namespace belvara
{
    /// <summary>
    /// Hält die Advertisement Daten (Payload) für GAP discoverable
    /// </summary>
    public class BleAdvertisementData
    {
        public IDictionary<BleDataType, byte[]> DataTags
        {
            get;
            set;
        } = new Dictionary<BleDataType, byte[]>();

        public BleAdvertisementData() { }

        /// <summary>
        /// Gibt die enthaltenen Daten des Advertisment im Hexadezimal Format aus.
        /// </summary>
        /// <returns>The string.</returns>
        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();

            foreach(KeyValuePair<BleDataType, byte[]> p in DataTags)
            {
                var output = BitConverter.ToString(p.Value);
                // Each line shows the type name, its two-digit hex code, and the data bytes
                // separated by dashes.
                sb.AppendLine($"{p.Key} ({(int)p.Key:X2}): {output}");
            }

            return sb.ToString();
        }

        /// <summary>
        /// Erstellt ein AdvertismentDaten-Objekt aus einem Byte-Array.
        /// </summary>
        /// <returns>AdvertisementDaten-Objekt.</returns>
        /// <param name="data">Roh-Daten des Advertisements.</param>
        public static BleAdvertisementData CreateAdvertisementDataFromBytes (byte[] data)
        {
            // A null array fails here with a NullReferenceException, while an empty array gets the
            // ArgumentException below.
            if (data.Length == 0)
            {
                throw new ArgumentException ("Daten müssen gefüllt sein.", "data");
            }

            BleAdvertisementData adData = new BleAdvertisementData();

            int incrementer = 0;

            // Each field is one length byte, then the type byte and data, and the length counts
            // type plus data. For example, 02 01 06 gives type 0x01 with data [06], and the next
            // field starts at index 3.
            while (data.Length > incrementer)
            {
                // Lies die Länge des Tag-Daten-Felds
                byte tagLength = data [incrementer];

                // Länge der TagData
                int tagDataLen = tagLength - 1;

                // A length byte of zero ends parsing, so zero padding after the last field is
                // ignored.
                if (tagDataLen < 0) {
                    break;
                }

                // Tag-Typ und Tag-Daten müssen vollständig im Array liegen
                if (incrementer + 2 + tagDataLen > data.Length) {
                    break;
                }

                // Lies und casting den Tag-Typ
                BleDataType tagType = (BleDataType)data [incrementer + 1];

                // Tag-Data
                byte[] tagData = new byte[tagDataLen];
                Buffer.BlockCopy(data, incrementer + 2, tagData, 0, tagDataLen);

                // Füge dem Dictionary des Datenpakets hinzu
                if (!adData.DataTags.ContainsKey(tagType)) {
                    adData.DataTags.Add(tagType, tagData);
                }

                // Erhöhe den Index -> Länge + 1
                incrementer = incrementer + tagLength + 1;
            }

            // Every successful parse writes the decoded fields to the console.
            Console.WriteLine(adData.ToString());

            return adData;
        }
    }
}
