/*
 * Says whether a duct surface value is the default, which the label calls calculated, or a value
 * the user entered. It is stored as "0" or "1".
 */
using System;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{

    [Serializable()]
    public enum E_type_valeur_surface_conduit
    {
        /// <remarks/>
        [XmlEnum(Name = "0")]
        [RentaRo_Enum("Valeur par défaut => valeur calculée")]
        Valeur_par_defaut,

        /// <remarks/>
        [XmlEnum(Name = "1")]
        [RentaRo_Enum("valeur saisie par l'utilisateur")]
        Valeur_saisie
    }
}
