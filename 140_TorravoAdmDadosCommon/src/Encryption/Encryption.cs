/*
 * Turns a string of three-digit decimal groups back into text by XOR-ing each group with one value
 * folded from all the key characters.
 */
using System;

namespace Torravo.AdmDados.Common.Encryption
{
    public static class Encryption
    {
        public static string DecriptTorravoPassword(string parStringCrypto, string parChaveCrypto)
        {
            int intRetVal;
            int intI;
            int intY;
            string stStringDecriptada = "";

            // An empty key, an empty input, or an input whose length is not a multiple of three
            // returns an empty string instead of throwing.
            if (parChaveCrypto.Length == 0)
            {
                return "";
            }

            if (parStringCrypto.Length == 0)
            {
                return "";
            }

            intRetVal = parStringCrypto.Length % 3;

            if (intRetVal != 0)
            {
                return "";
            }

            // The codes of all key characters are XOR-ed together. For key "AB", 65 ^ 66 = 3, so
            // the group "068" becomes 68 ^ 3 = 71, the character 'G'.
            intRetVal = Convert.ToInt32(Convert.ToChar(parChaveCrypto.Substring(0, 1)));

            for (intI = 2; intI <= parChaveCrypto.Length; intI++)
            {
                intRetVal = intRetVal ^ Convert.ToInt32(Convert.ToChar(parChaveCrypto.Substring(intI - 1, 1)));
            }

            for (intI = 0; intI < parStringCrypto.Length; intI += 3)
            {
                intY = Convert.ToInt32(parStringCrypto.Substring(intI, 3));
                stStringDecriptada = stStringDecriptada + Convert.ToChar(intRetVal ^ intY);
            }

            return stStringDecriptada;
        }

    }
}
