/*
 * Checks an RSA signature over the UTF-8 bytes of a string, using a public key read as XML from
 * the resources and hashing with SHA1.
 */
using System;
using System.Text;
using System.Security.Cryptography;
using RT2012.Properties;

class Cryptography
{
    public bool Verify(string data, string signature)
    {
        // Null or empty data is rejected before the signature is decoded.
        if (data == null || data == "")
        {
            return false;
        }

        string key = Resources.publickey;

        var dataToVerify = Encoding.UTF8.GetBytes(data);
        var signatureToVerify = Convert.FromBase64String(signature);
        return CreateProviderFromKey(key).VerifyData(dataToVerify, "SHA1", signatureToVerify);
    }

    RSACryptoServiceProvider CreateProviderFromKey(string key)
    {
        RSACryptoServiceProvider provider = new RSACryptoServiceProvider();

        provider.FromXmlString(key);

        return provider;
    }
}
