using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions.Base;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage;

namespace RE2020.Extensions.Production_Stockage
{
    // Chaque attribut de données doit posséder au moins une des interfaces suivantes :
    //      - NORBEMEX_Operable
    //      - NORBEMEX_Output
    // Par défaut, un attribut, s'il possde aucune de ces interfaces, est considéré en lecture/écriture
    // Attention : chaque attribut de type non référençable doit posséder une méthode permettant d'obtenir un clone de
    // l'instance. Cette méthode doit être nommé de la manière suivante : Clone_<nom attribut>
    // Ajouter une NORBEMEX_Data_Base pour récupérer les listes de données des générateurs.
    public interface NORBEMEX_Data_Ballon_Stockage: NORBEMEX_Data_Base
    {
        /// <summary>
        /// v_z and Theta_initiale_z are per-zone arrays; keep them the same length, consistent with
        /// n_zone.
        /// </summary>
        double[] v_z { get; set; }
        double[] Theta_initiale_z { get; set; }
        double b_sto_e { get; set; }
        double UA_S { get; set; }
        /// <summary>
        /// Number of zones in the tank; it should agree with the lengths of v_z and
        /// Theta_initiale_z.
        /// </summary>
        int n_zone { get; set; }
        double Theta_Max { get; set; }
        /// <summary>
        /// hech_base and hech_appoint belong to the base and backup heating sides of the same tank
        /// and are set separately.
        /// </summary>
        double hech_base { get; set; }
        double hech_appoint { get; set; }
    }
}
