using System.Xml.Serialization;
using RentaRo;

namespace T5_OBRIDEX_PKOM4_CLASSIC
{
    /// <summary>
    /// Liste des choix pour l'existence  de valeurs certifiées ou mesurées
    /// </summary>
    public enum E_Existe_Valeur_Certifiee_Mesuree
    {
        /// <summary> choix 'Val_Perf_Certifiee_ou_Mesuree'</summary>
        [XmlEnum("1")] [RentaRo_EnumAttribute("Il existe des valeurs de performance certifiées ou mesurées")] Val_Perf_Certifiee_ou_Mesuree = 1,
        /// <summary> choix 'Aucune_Val_Per_Certifiee_ou_Mesuree'</summary>
        [XmlEnum("2")] [RentaRo_EnumAttribute("Il n’existe aucune valeur certifiée ou mesurée")] Aucune_Val_Per_Certifiee_ou_Mesuree = 2,

    }

    /// <summary>
    /// Liste des choix pour le Fonctionnement compresseur
    /// </summary>
    public enum E_Fonctionnement_Compresseur
    {
        /// <summary> choix 'Fonctionnement_mode_continu_compresseur'</summary>
        [XmlEnum("1")] [RentaRo_EnumAttribute("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")] Fonctionnement_mode_continu_compresseur = 1,
        /// <summary> choix 'Fonctionnement_cycle_marche_arret_compresseur'</summary>
        [XmlEnum("2")] [RentaRo_EnumAttribute("Fonctionnement en cycle marche arrêt du compresseur")] Fonctionnement_cycle_marche_arret_compresseur = 2,

    }

    /// <summary>
    /// Liste des choix pour le limite theta
    /// </summary>
    public enum E_Lim_Theta
    {
        /// <summary> choix 'Pas_de_limite'</summary>
        [XmlEnum("0")] [RentaRo_EnumAttribute("Pas de limite des températures de sources")] Pas_de_limite = 0,
        /// <summary> choix 'Limite_Thetamax_et_Thetamin'</summary>
        [XmlEnum("1")] [RentaRo_EnumAttribute("Arrêt sur les limites des deux températures de source simultanément")] Limite_Thetamax_et_Thetamin = 1,
        /// <summary> choix 'Limite_Thetamax_ou_Thetamin'</summary>
        [XmlEnum("2")] [RentaRo_EnumAttribute("Arrêt sur la limite de l'une ou l'autre température de source")] Limite_Thetamax_ou_Thetamin = 2,

    }

    /// <summary>
    /// Liste des valeurs de températures amonts (Chauffage)
    /// </summary>
    public enum E_Temperatures_Amont_Ch
    {
        /// <summary> choix 'Sans_objet'</summary>
        [XmlEnum("0")] [RentaRo_EnumAttribute("Sans objet")] Sans_objet = 0,
        /// <summary> choix '7°C'</summary>
        [XmlEnum("1")] [RentaRo_EnumAttribute("7°C")] Sept_celsius = 1,
        /// <summary> choix '-7°C, 7°C'</summary>
        [XmlEnum("2")] [RentaRo_EnumAttribute("-7°C, 7°C")] Moins_Sept_celsius_Sept_celsius = 2,
        /// <summary> choix '-7°C, 2°C, 7°C'</summary>
        [XmlEnum("3")] [RentaRo_EnumAttribute("-7°C, 2°C, 7°C")] Moins_Sept_celsius_Deux_celsius_Sept_celsius = 3,
        /// <summary> choix '-7°C, 2°C; 7°C, 20°C'</summary>
        [XmlEnum("4")] [RentaRo_EnumAttribute("-7°C, 2°C; 7°C, 20°C")] Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius = 4,
        /// <summary> choix '-15°C, -7°C, 2°C, 7°C, 20°C'</summary>
        [XmlEnum("5")] [RentaRo_EnumAttribute("-15°C, -7°C, 2°C, 7°C, 20°C")] Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius = 5,

    }

    /// <summary>
    /// Liste des valeurs de température amont (Ecs)
    /// </summary>
    public enum E_Temperatures_Amont_Ecs
    {
        /// <summary> choix '0'</summary>
        [XmlEnum("0")] [RentaRo_EnumAttribute("Sans objet")] Sans_objet = 0,
        /// <summary> choix '1'</summary>
        [XmlEnum("1")] [RentaRo_EnumAttribute("7°C")] Sept_celcius = 1,
        /// <summary> choix '2'</summary>
        [XmlEnum("2")] [RentaRo_EnumAttribute("7°C, 2°C")] Sept_Deux_celsius = 2,
        /// <summary> choix '3'</summary>
        [XmlEnum("3")] [RentaRo_EnumAttribute("7°C, 2°C, 20°C")] Sept_Deux_Vigt_Celsius = 3,
        /// <summary> choix '4'</summary>
        [XmlEnum("4")] [RentaRo_EnumAttribute("7°C, 2°C; 20°C, -7°C")] Sept_Deux_Vingt_MoinsSept_Celsius = 4,
        /// <summary> choix '5'</summary>
        [XmlEnum("5")] [RentaRo_EnumAttribute("7°C, 2°C, 20°C, -7°C, 35°C")] Sept_Deux_Vingt_MoinsSept_TrenteCinq_Celsius = 5,

    }

    /// <summary>
    /// Liste des valeurs de température Amont (Fr)
    /// </summary>
    public enum E_Temperatures_Amont_Fr
    {
        /// <summary> choix 'Sans_objet'</summary>
        [XmlEnum("0")] [RentaRo_EnumAttribute("Sans objet")] Sans_objet = 0,
        /// <summary> choix '35°C'</summary>
        [XmlEnum("1")] [RentaRo_EnumAttribute("35°C")] TrentCinq_celsius = 1,
        /// <summary> choix '25°C,45°C'</summary>
        [XmlEnum("2")] [RentaRo_EnumAttribute("25°C,45°C")] Trente_Cinq_celsius_et_Quarante_cinq_Celsius = 2,
        /// <summary> choix '15°C, 25°C; 35°C'</summary>
        [XmlEnum("3")] [RentaRo_EnumAttribute("15°C, 25°C; 35°C")] Trente_Cinq_et_Quarante_cinq_et_vingt_cinq_Celsius = 3,
        /// <summary> choix '5°C, 15°C; 25°C, 35°C'</summary>
        [XmlEnum("4")] [RentaRo_EnumAttribute("5°C, 15°C; 25°C, 35°C")] Trente_Cinq_et_Quarante_cinq_et_vingt_cinq_et_quinze_Celsius = 4,
        /// <summary> choix '5°C, 15°C; 25°C, 35°C, 45°C'</summary>
        [XmlEnum("5")] [RentaRo_EnumAttribute("5°C, 15°C; 25°C, 35°C, 45°C")] Trente_Cinq_et_Quarante_cinq_et_vingt_cinq_et_quinze_et_cinq_Celsius = 5,

    }

    /// <summary>
    /// Liste des valeurs de température aval (Chauffage)
    /// </summary>
    public enum E_Temperatures_Aval_Ch
    {
        /// <summary> choix 'Sans_objet'</summary>
        [XmlEnum("0")] [RentaRo_EnumAttribute("Sans objet")] Sans_objet = 0,
        /// <summary> choix '32.5°C'</summary>
        [XmlEnum("1")] [RentaRo_EnumAttribute("32.5°C")] Trente_deux_et_demi_celsius = 1,
        /// <summary> choix '32.5°C, 42.5°C'</summary>
        [XmlEnum("2")] [RentaRo_EnumAttribute("32.5°C, 42.5°C")] Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius = 2,
        /// <summary> choix '32.5°C, 42.5°C, 51°C'</summary>
        [XmlEnum("3")] [RentaRo_EnumAttribute("32.5°C, 42.5°C, 51°C")] Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_et_demi_celsius = 3,
        /// <summary> choix '23.5°C, 32.5°C, 42.5°C, 51°C'</summary>
        [XmlEnum("4")] [RentaRo_EnumAttribute("23.5°C, 32.5°C, 42.5°C, 51°C")] Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_et_demi_celsius = 4,
        /// <summary> choix '23.5°C, 32.5°C, 42.5°C, 51°C, 60°C'</summary>
        [XmlEnum("5")] [RentaRo_EnumAttribute("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")] Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_et_demi_celsius_Soixante_celsius = 5,
    }

    /// <summary>
    /// Liste des valeurs de température aval (Ecs)
    /// </summary>
    public enum E_Temperatures_Aval_Ecs
    {
        /// <summary> choix 'Sans_objet'</summary>
        [XmlEnum("0")] [RentaRo_EnumAttribute("Sans objet")] Sans_objet = 0,
        /// <summary> choix '45°C'</summary>
        [XmlEnum("1")] [RentaRo_EnumAttribute("45°C")] Quarante_Cinq_celsius = 1,
        /// <summary> choix '45°C, 35°C'</summary>
        [XmlEnum("2")] [RentaRo_EnumAttribute("45°C, 35°C")] Quarante_Cinq_et_Trente_Cinq_celsius = 2,
        /// <summary> choix '45°C, 35°C, 25°C'</summary>
        [XmlEnum("3")] [RentaRo_EnumAttribute("45°C, 35°C, 25°C")] Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius = 3,
        /// <summary> choix '45°C, 35°C, 25°C, 55°C'</summary>
        [XmlEnum("4")] [RentaRo_EnumAttribute("45°C, 35°C, 25°C, 55°C")] Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius = 4,
        /// <summary> choix '45°C, 35°C, 25°C, 55°C, 15°C'</summary>
        [XmlEnum("5")] [RentaRo_EnumAttribute("45°C, 35°C, 25°C, 55°C, 15°C")] Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius = 5,
        /// <summary> choix '45°C, 35°C, 25°C, 55°C, 15°C, 65°C'</summary>
        [XmlEnum("6")] [RentaRo_EnumAttribute("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")] Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius = 6,
        /// <summary> choix '45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C'</summary>
        [XmlEnum("7")] [RentaRo_EnumAttribute("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")] Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_et_Cinq_celsius = 7,
    }

    /// <summary>
    /// Downstream temperature choices for cooling. The XmlEnum codes 0 to 5 are the serialized
    /// values, so changing a code breaks reading existing input files.
    /// </summary>
    public enum E_Temperatures_Aval_Fr
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Sans objet")]
        Sans_objet = 0,
        /// <summary>
        /// Température de 9,5 °C.
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("9.5°C")]
        Neuf_et_demi_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("9.5°C, 20.5°C")]
        Neuf_et_demi_et_vingt_et_demi_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("9.5°C, 15°C, 20.5°C")]
        Neuf_et_demi_et_quinze_et_vingt_et_demi_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_EnumAttribute("9.5°C, 15°C, 20.5°C, 26°C")]
        Neuf_et_demi_et_quinze_et_vingt_et_demi_et_vingt_six_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_EnumAttribute("4°C, 9.5°C, 15°C, 20.5°C, 26°C")]
        Quatre_et_Neuf_et_demi_et_quinze_et_vingt_et_demi_et_vingt_six_celsius = 5,
    }

    /// <summary>
    /// Liste des choix pour le type d'émetteur
    /// </summary>
    public enum E_Type_Emetteur
    {
        /// <summary> choix 'Plancher_et_plafond_chauffant_ou_rafraichissants_integres_au_bati_inertie_forte'</summary>
        [XmlEnum("1")] [RentaRo_EnumAttribute("Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte")] Plancher_et_plafond_chauffant_ou_rafraichissants_integres_au_bati_inertie_forte = 1,
        /// <summary> choix 'Radiateurs_et_plafonds_chauffants_ou_rafraichissants_inertie_moyenne'</summary>
        [XmlEnum("2")] [RentaRo_EnumAttribute("Radiateurs, plafonds chauffants ou rafraichissants d'inertie moyenne")] Radiateurs_et_plafonds_chauffants_ou_rafraichissants_inertie_moyenne = 2,
        /// <summary> choix 'VCV_et_plafonds_chauffants_ou_rafraichissants_inertie_faible'</summary>
        [XmlEnum("3")] [RentaRo_EnumAttribute("Ventilo-convecteurs, plafonds chauffants ou rafraichissants d'inertie faible")] VCV_et_plafonds_chauffants_ou_rafraichissants_inertie_faible = 3,
        /// <summary> choix 'Systemes_a_air'</summary>
        [XmlEnum("4")] [RentaRo_EnumAttribute("Systèmes à air")] Systemes_a_air = 4,

    }

    /// <summary>
    /// Liste des choix pour le valeur certifiee justifiee defaut
    /// </summary>
    public enum E_Valeur_Certifie_Justifiee_Defaut
    {
        /// <summary> choix 'Valeur_Certifiee'</summary>
        [XmlEnum("0")] [RentaRo_EnumAttribute("Valeur certifiée")] Valeur_Certifiee = 0,
        /// <summary> choix 'Valeur_Justifiee'</summary>
        [XmlEnum("1")] [RentaRo_EnumAttribute("Valeur justifiée")] Valeur_Justifiee = 1,
        /// <summary> choix 'Valeur_Par_Defaut'</summary>
        [XmlEnum("2")] [RentaRo_EnumAttribute("Valeur par défaut")] Valeur_Par_Defaut = 2,

    }

    /// <summary>
    /// Liste des choix pour le valeur déclarée defaut
    /// </summary>
    public enum E_Valeur_Declaree_Defaut
    {
        /// <summary> choix 'Valeur_Par_Defaut'</summary>
        [XmlEnum("1")] [RentaRo_EnumAttribute("Valeur par défaut")] Valeur_Par_Defaut = 1,
        /// <summary> choix 'Valeur_Declaree'</summary>
        [XmlEnum("2")] [RentaRo_EnumAttribute("Valeur déclarée")] Valeur_Declaree = 2,

    }




}
