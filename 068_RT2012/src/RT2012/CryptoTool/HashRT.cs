using System;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace CryptoTool
{
    /// <summary>
    /// Seals a result file: the hash of the input and output trees with the salt, white space left out,
    /// as the RE2020 engine's Cryptographie.HashRT computes it.
    /// </summary>
    public class HashRT
    {
        static public string Run(XElement aRT_Entree, XElement aRT_Sortie)
        {
            aRT_Entree.Name = "Entree_Projet";
            string lRT_Entree_Sortie_SEL = aRT_Entree.ToString() +
                                           aRT_Sortie.ToString() +
                                           "<Salt>" + RT2012.Properties.Resources.salt + "</Salt>";

            lRT_Entree_Sortie_SEL = Regex.Replace(lRT_Entree_Sortie_SEL, @"(\n|\r| )+", "");

            SHA512 shaM = new SHA512Managed();

            byte[] lEncryptedText = shaM.ComputeHash(Encoding.UTF8.GetBytes(lRT_Entree_Sortie_SEL));

            return Convert.ToBase64String(lEncryptedText);
        }
    }
}
