/*
 * Produces a Base64 SHA-512 digest of the input and output XML elements plus a resource salt. The
 * input root is renamed and all whitespace is stripped first, so equal content always yields the
 * same 88-character string.
 */
using System;
using RE2020.Services.Typologie;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace RE2020.Cryptographie
{
    public class HashRT
    {
        static public string Run(XElement aRT_Entree, XElement aRT_Sortie)
        {

            // This renames the caller's element itself, not a copy, so the new name stays after
            // Run returns.
            aRT_Entree.Name = "Entree_Projet";
            string lRT_Entree_Sortie_SEL = aRT_Entree.ToString() + 
                                            aRT_Sortie.ToString() +
                                           "<Salt>" + Resources.salt + "</Salt>";

            // Removes every space, including those inside text values, so values that differ only
            // in spaces hash alike.
            lRT_Entree_Sortie_SEL = Regex.Replace(lRT_Entree_Sortie_SEL, @"(\n|\r| )+", "");

      SHA512 shaM = new SHA512Managed();

      byte[] lEncryptedText = shaM.ComputeHash(Encoding.UTF8.GetBytes(lRT_Entree_Sortie_SEL));

      return Convert.ToBase64String(lEncryptedText);
    }
  }
}
