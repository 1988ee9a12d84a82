/*
 * Declares the enumerations used as input statuses and options for the generator data. Each member
 * carries an XmlEnum attribute, so it serialises as its numeric digit, and most members carry a
 * RentaRo_Enum attribute with a French label. Generateur_Thermo_Elec_ECS reads
 * E_Valeur_Certifie_Justifiee_Defaut to choose the charge rate, and it reads E_Lim_T to decide
 * when production stops.
 */
using System.Xml.Serialization;
using RentaRo;

namespace ValreRex
{
    /// <summary>
    /// Status of a supplied value. The ECS generator keeps a certified rate as it is, raises a
    /// justified rate by its correction factor and replaces a default rate with its fixed default.
    /// Any other value makes it throw.
    /// </summary>
    public enum E_Valeur_Certifie_Justifiee_Defaut
    {
        [RentaRo_Enum("Valeur certifiée")]
        [XmlEnum("0")]
        Valeur_Certifiee = 0,
        [RentaRo_Enum("Valeur justifiée")]
        [XmlEnum("1")]
        Valeur_Justifiee = 1,
        [RentaRo_Enum("Valeur par défaut")]
        [XmlEnum("2")]
        Valeur_Par_Defaut = 2
    }

    public enum E_Valeur_Declaree_Defaut
    {
        /// <summary>
        /// Sans_objet carries no RentaRo_Enum label, unlike the other two members.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [RentaRo_Enum("Valeur déclarée")]
        [XmlEnum("1")]
        Valeur_Declaree = 1,
        [RentaRo_Enum("Valeur par défaut")]
        [XmlEnum("2")]
        Valeur_Par_Defaut = 2
    }

    public enum E_Fonctionnement_Compresseur
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [RentaRo_Enum("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")]
        [XmlEnum("1")]
        Fonctionnement_mode_continu_compresseur = 1,
        [RentaRo_Enum("Fonctionnement en cycle marche arrêt du compresseur")]
        [XmlEnum("2")]
        Fonctionnement_cycle_marche_arret_compresseur = 2
    }

    public enum E_Emetteur
    {
        [XmlEnum("0")]
        Sans_objet                                                          = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte")]
        Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Radiateurs, plafonds chauffants ou rafraichissant d'inertie moyenne")]
        Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Ventilo-convecteurs, plafonds chauffants ou rafraichissant d'inertie faible")]
        VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible          = 3,  
        [XmlEnum("4")]
        [RentaRo_Enum("Systèmes à air")]
        systemes_a_air                                                      = 4,
    }

    public enum E_Existe_Valeur_Certifiee
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Il existe des valeurs de performance certifiées ou mesurées")]
        Val_Perf_Certifiee_ou_Mesuree = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Il n’existe aucune valeur certifiée ou mesurée")]
        Aucune_Val_Per_Certifiee_ou_Mesuree = 2
    } 

    /// <summary>
    /// Run_Ecs uses this to stop production. With Limite_sur_Tmax_et_Tmin it stops only when the
    /// upstream temperature is below its minimum and the downstream temperature is above its
    /// maximum at the same time. With Limite_sur_Tmax_ou_Tmin it stops when either happens. With
    /// Pas_de_limite it never stops for temperature.
    /// </summary>
    public enum E_Lim_T
    {
        [RentaRo_Enum("Pas de limite des températures de sources")]
        [XmlEnum("0")]
        Pas_de_limite = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Arrêt sur les limites des deux température de source simultanément")]
        Limite_sur_Tmax_et_Tmin = 1,
        [RentaRo_Enum("Arrêt sur la limite de l'une ou l'autre température de source")]
        [XmlEnum("2")]
        Limite_sur_Tmax_ou_Tmin = 2,
    } 
}
