/*
 * Applies a repeating-key XOR to each character using the key from DllStrings; running the output
 * through again restores the input.
 */
using VelmeMex.TSystem.Security;

namespace VelmeMex.Encryption
{
    public class Encryptor
    {
        public static string XORString(string input)
        {
            string key = DllStrings.EncryptionKey;
            int keyIndex = 0;
            string encrypted = "";

            foreach (char c in input)
            {
                char keyChar = key.Substring(keyIndex, 1)[0];
                int encryptedChar = (int)c ^ keyChar;
                encrypted += ((char)encryptedChar).ToString();
                // Wraps the key index, so with a 3-character key the characters use positions 0,
                // 1, 2, 0, 1 and so on.
                keyIndex = (keyIndex + 1) % key.Length;
            }

            return encrypted;
        }
    }
}
