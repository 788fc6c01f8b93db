/*
 * Unpacks a resource stream whose header says whether the body is DES-encrypted,
 * deflate-compressed, both or neither, and returns the resulting bytes. Decode tries DecodeLocked,
 * which serialises calls on syncRoot because both stages write into static MemoryStreams shared by
 * all calls. If the host forbids the lock, Decode falls back to an unlocked DecodeCore.
 * GetPublicKeyToken supplies a key when the stream carries none.
 */
using System;
using System.IO;
using System.Text;
using System.Resources;
using System.Reflection;
using System.Globalization;
using System.Security.Cryptography;
using System.Security;



namespace A
{
    internal class ResourceDecoder
    {
        /// <summary>
        /// Guards decryptBuffer and inflateBuffer, which every decode reuses.
        /// </summary>
        static private readonly object syncRoot;
        static private readonly System.Int32 decryptCapacity = Int32.MaxValue;
        static private readonly System.Int32 inflateCapacity = Int32.MinValue;

        static private readonly System.IO.MemoryStream decryptBuffer = null;
        static private readonly System.IO.MemoryStream inflateBuffer = null;

        static ResourceDecoder()
        {
            decryptBuffer = new System.IO.MemoryStream(0);
            inflateBuffer = new System.IO.MemoryStream(0);
            syncRoot = new object();
        }

        /// <summary>
        /// Returns the text of the assembly's full name before the first comma, or the whole name
        /// if it has no comma.
        /// </summary>
        private static string GetSimpleName(Assembly assembly)
        {
            string fullName = assembly.FullName;
            int index = fullName.IndexOf(',');
            if (index >= 0)
            {
                fullName = fullName.Substring(0, index);
            }
            return fullName;
        }
        /// <summary>
        /// Locates "PublicKeyToken=", skips its 15 characters and parses the next 16 as
        /// hexadecimal. A value beginning with n, as in null, or a missing token gives null. Any
        /// parse or range error is swallowed and also gives null.
        /// </summary>
        private static byte[] GetPublicKeyToken(Assembly assembly)
        {
            try
            {
                string fullName = assembly.FullName;
                int index = fullName.IndexOf("PublicKeyToken=");
                if (index < 0)
                {
                    index = fullName.IndexOf("publickeytoken=");
                }
                if (index < 0)
                {
                    return null;
                }
                index += 15;
                if (fullName[index] == 'n' || fullName[index] == 'N')
                {
                    return null;
                }

                string tokenText = fullName.Substring(index, 16);
                long token = Int64.Parse(tokenText, NumberStyles.HexNumber);
                byte[] tokenBytes = BitConverter.GetBytes(token);
                // GetBytes yields the least significant byte first on little-endian machines, so
                // reversing restores the textual order: text 0102030405060708 becomes bytes 01
                // through 08.
                Array.Reverse(tokenBytes);
                return tokenBytes;
            }
            catch
            {
            }
            return null;
        }
        internal static byte[] DecodeLocked(System.IO.Stream input)
        {
            lock (syncRoot)
            {
                return DecodeCore(97L, input);
            }
        }

        internal static byte[] Decode(long marker, System.IO.Stream input)
        {
            try
            {
                return DecodeLocked(input);
            }
            catch (System.Security.HostProtectionException)
            {
                // When the host throws HostProtectionException for the lock, the same decode runs
                // without taking syncRoot.
                return DecodeCore(97L, input);
            }
        }

        internal static byte[] DecodeCore(long marker, System.IO.Stream input)
        {
            Stream source = input;
            MemoryStream result = null;

            // Header layout: byte 0 holds the flags and bytes 1 to 3 are skipped. Bit 2 then bit 8
            // select the decrypt and inflate stages, in that order.
            UInt16 flags = (UInt16)(input.ReadByte());

            for (int i = 1; i < 4; i++)
            { input.ReadByte(); }

            // Encrypted body: an 8-byte IV, an 8-byte key, then ciphertext to the end of the
            // stream.
            if ((flags & 2) != 0)
            {
                System.Security.Cryptography.DESCryptoServiceProvider des = new System.Security.Cryptography.DESCryptoServiceProvider();
                byte[] iv = new byte[8];
                input.Read(iv, 0, 8);
                des.IV = iv;

                byte[] key = new byte[8];
                input.Read(key, 0, 8);

                bool keyIsEmpty = true;
                foreach (byte value in key)
                {
                    if (value != 0)
                    {
                        keyIsEmpty = false;
                        break;
                    }
                }
                // An all-zero key field is replaced by the executing assembly's public key token.
                if (keyIsEmpty)
                {
                    key = GetPublicKeyToken(Assembly.GetExecutingAssembly());
                }
                des.Key = key;

                if (decryptBuffer == null)
                {
                    if (decryptCapacity == Int32.MaxValue)
                    {
                        decryptBuffer.Capacity = (int)input.Length;
                    }
                    else
                    {
                        decryptBuffer.Capacity = decryptCapacity;
                    }
                }
                decryptBuffer.Position = 0;

                System.Security.Cryptography.ICryptoTransform decryptor = des.CreateDecryptor();

                int inputBlockSize = decryptor.InputBlockSize;
                int outputBlockSize = decryptor.OutputBlockSize;
                byte[] outputBlock = new byte[decryptor.OutputBlockSize];
                byte[] inputBlock = new byte[decryptor.InputBlockSize];

                int position = (int)input.Position;
                // Whole blocks are decrypted only while more than one block remains, leaving the
                // last 1 to 8 bytes for TransformFinalBlock, which removes the padding. For
                // example, with position 20 and length 44, the blocks at 20 and 28 go through the
                // loop and bytes 36 to 43 form the final block.
                for (; position + inputBlockSize < input.Length; position += inputBlockSize)
                {
                    input.Read(inputBlock, 0, inputBlockSize);
                    int written = decryptor.TransformBlock(inputBlock, 0, inputBlockSize, outputBlock, 0);
                    decryptBuffer.Write(outputBlock, 0, written);
                }
                input.Read(inputBlock, 0, (int)(input.Length - position));
                byte[] finalBlock = decryptor.TransformFinalBlock(inputBlock, 0, (int)(input.Length - position));
                decryptBuffer.Write(finalBlock, 0, finalBlock.Length);

                // Later stages read the plaintext from the start of decryptBuffer, and it becomes
                // the result unless inflation follows.
                source = decryptBuffer;
                source.Position = 0;
                result = decryptBuffer;

            }

            if ((flags & 8) != 0)
            {
                if (inflateBuffer == null)
                {
                    if (inflateCapacity == Int32.MinValue)
                    {
                        inflateBuffer.Capacity = ((int)source.Length) * 2;
                    }
                    else
                    {
                        inflateBuffer.Capacity = inflateCapacity;
                    }
                }
                inflateBuffer.Position = 0;

                // Inflates from the plaintext if decryption ran, otherwise straight from the input
                // after the header.
                System.IO.Compression.DeflateStream inflater = new System.IO.Compression.DeflateStream(source, System.IO.Compression.CompressionMode.Decompress);
                Int32 chunkSize = 1000;
                byte[] chunk = new byte[chunkSize];
                Int32 bytesRead;

                // Reads 1000-byte chunks and stops after the first read that returns fewer than
                // 1000 bytes.
                do
                {
                    bytesRead = inflater.Read(chunk, 0, chunkSize);
                    if (bytesRead > 0)
                    {
                        inflateBuffer.Write(chunk, 0, bytesRead);
                    }
                } while (bytesRead >= chunkSize);

                result = inflateBuffer;
            }
            // ToArray copies the buffer contents into a new array, so the caller's array is
            // independent of the shared stream.
            if (result != null)
            {
                return result.ToArray();
            }
            // With neither flag set, the bytes after the 4-byte header are returned unchanged.
            byte[] remaining = new byte[input.Length - input.Position];
            input.Read(remaining, 0, remaining.Length);
            return remaining;

        }

    }

}
