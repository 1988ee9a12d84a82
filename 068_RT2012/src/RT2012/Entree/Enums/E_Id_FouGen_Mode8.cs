// Brought from 046_RE2020 (E_Id_FouGen_Mode8.cs): the only copy of E_Id_FouGen_Mode8 in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Internal; value 5 matches Chauffage_et_Refroidissement in E_Id_FouGen.
    /// </summary>
    public enum E_Id_FouGen_Mode8 {
        Sans_objet = 0,
        Chauffage_et_Refroidissement = 5,
    }
}
