/*
 * Verifies that a string was signed with the RSA key embedded as XML: the text is encoded as
 * UTF-8, the signature is decoded from Base64, and a provider built from the key checks the SHA-1
 * signature over the data bytes.
 */
using System;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;

namespace RE2020 {
	/// <summary>
	/// Vérification de signature de données.
	/// </summary>
	internal class Cryptography{

		public Boolean Verify(String data, String signature) {

			// Null or empty data returns false before any decoding.
			if ((data == null) || (data == "")) return false;

			string pK = "<RSAKeyValue><Modulus>pkPW7cIpUGFHd+Ov4xNUSRh7z79rVxo016YA9sGCafq4yUU1A+yrhVmyyZPZISivg8C9Q8KQ4lT7keU9a1koDGM/F4BzDEctSIey7X0xTIvUfpmM/2WqI5Zf64poGv7uAWMwmpjeHjWTSfJ18fYoJO85NCsTZuaXh6C8+hMopZU=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>";

			byte[] Data = System.Text.Encoding.UTF8.GetBytes(data);
			// A signature that is not valid Base64 throws FormatException here instead of
			// returning false.
			byte[] Signature = Convert.FromBase64String(signature);
			RSACryptoServiceProvider Ver = CreateProviderFromKey(pK);
			return Ver.VerifyData(Data, "SHA1", Signature);
		}

		private RSACryptoServiceProvider CreateProviderFromKey(String key)
		{
			RSACryptoServiceProvider provider = new RSACryptoServiceProvider();
			provider.FromXmlString(key);
			return provider;
		}

	}

}
