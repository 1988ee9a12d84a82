using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
       ////******************************************************************************
    ////****************************** Enumeration ***********************************
    ////******************************************************************************

    /// <summary>
    /// Caracterisation Habitation ou pas du local simulé
    /// surcharge le champ IHAB du mod2.6
    /// </summary>
    internal enum E_Cat_Amb
    {
        /// <summary>
        /// 0 means no ambiance category, and 1 to 3 number the categories directly.
        /// </summary>
        Absence_Categorie_Ambiance = 0,
        Categorie_1 = 1,
        Categorie_2 = 2,
        Categorie_3 = 3
    }

}
