using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Sélection valeur de rendement Certifiée / par défaut / nominale
    /// </summary>    
    internal enum E_Valeur_Certifiee_Defaut_Rend
    {
        /// <summary>
        /// There are no stored codes. Values 0 to 3 rise from none to fully certified nominal and
        /// intermediate efficiencies.
        /// </summary>
        Sans_objet,

        Valeurs_de_rendement_PCI_a_puissance_nominale_et_intermediaire_par_defaut,

        Valeurs_de_rendement_PCI_a_puissance_nominale_certifees_et_intermediaire_par_defaut,

        Valeurs_de_rendement_PCI_a_puissance_nominale_et_intermediaire_certifiees
    }
}
