using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Obridex
{
    /// <summary>
    /// Visible only inside this assembly. The numbering starts at 1, so the default value 0 is not
    /// a named member.
    /// </summary>
    internal enum EnumIdFonction
    {
        Chauffage = 1,
        Refroidissement = 2,
        Ecs =3
    }


    /// <summary>
    /// Liste des arrets sur limites de températures du GUID
    /// </summary>
    public enum E_Lim_Theta
    {
        #region Elements_Enumeration

        /// <summary>
        /// Pas de limite des températures de sources
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de limite des températures de sources")]
        Pas_de_limite = 0,

        /// <summary>
        /// Arrêt sur les limites des deux températures de source simultanément
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Arrêt sur les limites des deux températures de source simultanément")]
        Limite_Thetamax_et_Thetamin = 1,

        /// <summary>
        /// Arrêt sur la limite de l'une ou l'autre température de source
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Arrêt sur la limite de l'une ou l'autre température de source")]
        Limite_Thetamax_ou_Thetamin = 2

        #endregion Elements_Enumeration
    }

}
