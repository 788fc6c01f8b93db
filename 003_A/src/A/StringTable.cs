/*
 * Loads a decrypted byte table once from an embedded resource and turns its entries into interned
 * strings. The static constructor fills Data by decoding the resource name and passing the
 * resource stream to ResourceDecoder.Decode. GetString then reads a length-prefixed UTF-16 entry
 * at a byte offset.
 */
namespace A {
    
    
    internal class StringTable
    {
        internal static readonly string ResourceName = "cmVnbXNnJA==";
        internal static readonly byte[] Data;
        
        static StringTable() {
            if ((StringTable.Data == null)) {
                string name = StringTable.ResourceName;
                byte[] base64 = System.Convert.FromBase64String(name);
                name = System.Text.Encoding.UTF8.GetString(base64, 0, base64.Length);
                System.IO.Stream stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(name);
                StringTable.Data = ResourceDecoder.Decode(97, stream);
            }
        }
        
        /// <summary>
        /// The first byte picks the prefix size. If the top bit is clear, it is a one-byte length
        /// of 0 to 127. Bits 10 give a 14-bit length over two bytes, and bits 11 give a 30-bit
        /// length over four bytes. For example, 0x81 0x04 gives (0x01 &lt;&lt; 8) | 0x04 = 260
        /// bytes, which is 130 characters starting at offset+2.
        /// </summary>
        internal static string GetString(int offset) {
            int length = 0;
            if (((StringTable.Data[offset] & 128) 
                        == 0)) {
                length = StringTable.Data[offset];
                offset = (offset + 1);
            }
            else {
                if (((StringTable.Data[offset] & 64) 
                            == 0)) {
                    length = ((StringTable.Data[offset] & -129) 
                                <<8);
                    length = (length | StringTable.Data[(offset + 1)]);
                    offset = (offset + 2);
                }
                else {
                    length = ((StringTable.Data[offset] & -193) 
                                <<24);
                    length = (length | (StringTable.Data[(offset + 1)] 
                                    <<16));
                    length = (length | (StringTable.Data[(offset + 2)] 
                                    <<8));
                    length = (length | (StringTable.Data[(offset + 3)]));
                    offset = (offset + 4);
                }
            }
            if ((length < 1)) {
                return string.Empty;
            }
            string s = System.Text.Encoding.Unicode.GetString(StringTable.Data, offset, length);
            return string.Intern(s);
        }
    }
}
