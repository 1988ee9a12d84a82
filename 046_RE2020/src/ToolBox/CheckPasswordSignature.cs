/*
 * Checks an RSA signature over a string against a public key embedded as XML. The UTF-8 bytes of
 * the data are verified against the Base64-decoded signature using SHA-1 with PKCS#1 v1.5 padding.
 */
using System;
using System.Text;
using System.Security.Cryptography;

namespace RE2020.ToolBox
{
    class CheckPasswordSignature
    {
        public bool Verify(string data, string signature)
        {
            // Null or empty data returns false before any decoding. A malformed or null signature
            // instead makes FromBase64String throw.
            if (data == null || data == "")
                return false;

            var myKey = @"<RSAKeyValue><Modulus>pkPW7cIpUGFHd+Ov4xNUSRh7z79rVxo016YA9sGCafq4yUU1A+yrhVmyyZPZISivg8C9Q8KQ4lT7keU9a1koDGM/F4BzDEctSIey7X0xTIvUfpmM/2WqI5Zf64poGv7uAWMwmpjeHjWTSfJ18fYoJO85NCsTZuaXh6C8+hMopZU=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>";


            byte[] bSignedBytes = Encoding.UTF8.GetBytes(data);
            byte[] bSignature = Convert.FromBase64String(signature);

            return CreateProviderFromKey(myKey).VerifyData(bSignedBytes, "SHA1", bSignature);
        }



        /// <summary>
        /// Builds a new provider on each call and loads the key from its XML form.
        /// </summary>
        private RSACryptoServiceProvider CreateProviderFromKey(string key)
        {
            RSACryptoServiceProvider csp = new RSACryptoServiceProvider();
            csp.FromXmlString(key);

            return csp;
        }
    }
}
