using System;

namespace GartaRel
{
    /// <summary>
    /// This class is an encryption wrapper around the core UtilityObjs Encryption function. This class is only designed for encryption of GartaRel Configuration properties
    /// </summary>
    internal class ConfigurationsCipher
    {
        /// <summary>
        /// The same key must decrypt what it encrypted, so changing it makes every stored
        /// configuration value unreadable.
        /// </summary>
        internal const string configurationsKey = "CONFIGURATIONS_KEY_PLACEHOLDER";
        internal const string newLineStr = "\r\n"; //We need to programatically remove newline return carriage returns characters because they break the XML
        internal const string newLinereplacementStr = "DRANEZA"; //The DRANEZA string is what we will replace the newline returns with

        public string Encrypt(string value)
        {
            UtilityObjs myutils = new UtilityObjs();
            // Line breaks in the cipher text are swapped for the marker so the value can sit
            // inside XML without breaking it.
            return myutils.Encrypt(value, configurationsKey).Replace(newLineStr, newLinereplacementStr);
        }

        public string Decrypt(string value)
        {
            UtilityObjs myutils = new UtilityObjs();
            // The marker is turned back into line breaks before decrypting, which reverses the
            // swap that Encrypt made.
            return myutils.Decrypt(value.Replace(newLinereplacementStr, newLineStr), configurationsKey);
        }
    }
}
