using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Types_Fonctionnements_Generateur
    /// </summary>
    [DataContract]
    public enum RT_Types_Fonctionnements_Generateur
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Chauffage
        /// </summary>
        [XmlEnum("1")]
        Chauffage = 1,
        /// <summary>
        /// Refroidissement
        /// </summary>
        [XmlEnum("2")]
        Refroidissement = 2,
        /// <summary>
        /// ECS
        /// </summary>
        [XmlEnum("3")]
        ECS = 3,
        /// <summary>
        /// Chauffage et ECS
        /// </summary>
        [XmlEnum("4")]
        Chauffage_et_ECS = 4,
        /// <summary>
        /// Chauffage et Refroidissement
        /// </summary>
        [XmlEnum("5")]
        Chauffage_et_Refroidissement = 5,
        /// <summary>
        /// Chauffage et Refroidissement et ECS
        /// </summary>
        [XmlEnum("6")]
        Chauffage_et_Refroidissement_et_ECS = 6,
        /// <summary>Pompe à chaleur (059, tank type check of its base generator)</summary>
        [XmlEnum("7")]
        PAC = 7,
        /// <summary>Chaudière (059)</summary>
        [XmlEnum("8")]
        CHAUDIERE = 8,
        /// <summary>Chaudières d'appoint non traitées séparément (082, fuel cell)</summary>
        [XmlEnum("9")]
        CHAUDIERES_D_APPOINT_NON_TRAITEES_SEPAREMENT = 9,
        /// <summary>Géocooling seul (068 engine: load rate reported as heating or cooling by Id_Refroidi)</summary>
        Geocooling_seul = 10,
        /// <summary>Générateur d'appoint électrique (068 engine: cascade rule of the electric back-up)</summary>
        GENERATEUR_APPOINT_ELECTRIQUE = 11,
        /// <summary>Refroidissement et ECS (068 pre-processing of the generators)</summary>
        Refroidissement_et_ECS = 12,
    }
}
