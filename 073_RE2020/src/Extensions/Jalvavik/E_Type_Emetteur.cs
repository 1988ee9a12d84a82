using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Jalvavik
{
    /// <summary>
    /// Emitter kinds coded 1 to 4 from high to low inertia, plus air systems. 0 is not a member.
    /// </summary>
    public enum E_Type_Emetteur
    {
        #region Elements_Enumeration

        /// <summary>
        /// Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte")]
        Plancher_et_plafond_chauffant_ou_rafraichissants_integres_au_bati_inertie_forte = 1,

        /// <summary>
        /// Radiateurs, plafonds chauffants ou rafraichissants d'inertie moyenne
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Radiateurs, plafonds chauffants ou rafraichissants d'inertie moyenne")]
        Radiateurs_et_plafonds_chauffants_ou_rafraichissants_inertie_moyenne = 2,

        /// <summary>
        /// Ventilo-convecteurs, plafonds chauffants ou rafraichissants d'inertie faible
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Ventilo-convecteurs, plafonds chauffants ou rafraichissants d'inertie faible")]
        VCV_et_plafonds_chauffants_ou_rafraichissants_inertie_faible = 3,

        /// <summary>
        /// Systèmes à air
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("Systèmes à air")]
        Systemes_a_air = 4

        #endregion Elements_Enumeration
    }
}
