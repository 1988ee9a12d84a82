using System;

using RE2020.Core;

namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Préparation des données d'un émetteur.
    /// </summary>
    /// <version>02/01/2022</version>
    /// <remarks>
    /// <code>
    /// | Version   |    Date    | Description                                                                                                                                                                                                                                                                                                                              |
    /// |-----------|------------|-------------|
    /// | 1.0.0.0   | 2018/10/12 | Création
    /// | 1.0.0.0   | 2018/10/12 | Utilisation des unités par défaut.
    /// | 1.0.0.0   | 2018/10/29 | Gestion des paramètres de régulation Erp
    /// | 1.0.0.0   | 2019/02/28 | Méthodes Convert_RT_Data_Emetteur_Chaud et Convert_RT_Data_Emetteur_Froid 
    ///             |            | renommées respectivement Convert_Data_Emetteur_Chaud et Convert_Data_Emetteur_Froid.
    /// | 1.0.0.0   | 2018/11/02 | Gestion des impacts des études de sensibilité monozone ou multizone.
    /// | 1.0.0.0   | 2021/12/15 | Modifications pour les émetteurs recontactés. 
    /// | 1.0.0.0   | 2022/01/02 | Revue de code.     
    /// </code>
    /// </remarks>
    internal class Prepro_Emetteur_Service
    {
        #region Attributs privés

        /// <summary>
        /// part de x degrés pondérée par la puissance selon le placement de l'émetteur.
        /// </summary>
        public double[][] m_Delta_Theta_vs_ch;
        /// <summary>
        /// part de x degrés pondérée par la puissance selon le placement de l'émetteur.
        /// </summary>
        private double[][] m_Delta_Theta_vs_fr;
        /// <summary>
        /// Puissance de l'émetteur chaud sur la puissance totale.
        /// </summary>
        private double[] m_Pem_conv_ch;
        /// <summary>
        /// Puissance de l'émetteur froid sur la puissance totale
        /// </summary>
        private double[] m_Pem_conv_fr;

        /// <summary>
        /// Variation de l'émetteur chaud selon le type de requlation de l'émetteur.
        /// </summary>
        private Double[] m_Delta_Theta_vt_ch;
        /// <summary>
        /// Variation de l'émetteur froid selon le type de requlation de l'émetteur.
        /// </summary>
        private Double[] m_Delta_Theta_vt_fr;
        /// <summary>
        /// Delta Temp en Chaud pour les émetteurs présence Oui ou Non.
        /// </summary>
        private Double Delta_temp_presence_Ch;

        #endregion

        ///<summary>
        /// Initialisation des constantes spécifiques au prétraitement an vue de l'appel à fonction FFS.
        ///</summary>
        private void Init_Prepro()
        {
            // The tables are rebuilt on every conversion. Each Convert method calls this first, so
            // the lookups below never see a null table.
            m_Delta_Theta_vs_ch = new Double[5][];

            // Row 0 stays all zero, as does cooling row 2 below. Columns are indexed by
            // Carac_Haut_Plafond, so that enum must map to 0..3.
            m_Delta_Theta_vs_ch[0] = new Double[4];
            m_Delta_Theta_vs_ch[1] = new Double[] { 0f, 0f, 0.5, 1.0 };
            m_Delta_Theta_vs_ch[2] = new Double[] { 0f, 0.6, 1.7, 2.8 };
            m_Delta_Theta_vs_ch[3] = new Double[] { 0.2, 0.8, 1.2, 1.6 };
            m_Delta_Theta_vs_ch[4] = new Double[] { 0.4, 1.2, 2.0, 2.8 };

            m_Delta_Theta_vs_fr = new Double[3][];
            m_Delta_Theta_vs_fr[0] = new Double[] { 0.0, 0.4, 0.8, 1.2 };
            m_Delta_Theta_vs_fr[1] = new Double[] { 0.0, 0.2, 0.4, 0.6 };
            m_Delta_Theta_vs_fr[2] = new double[4];

            // Convective power share by emitter type, indexed by type enum minus 1. Heating and
            // cooling differ only in the second entry (0.7 versus 0.8).
            m_Pem_conv_ch = new Double[5];
            m_Pem_conv_ch[0] = 0.95;
            m_Pem_conv_ch[1] = 0.7;
            m_Pem_conv_ch[2] = 0.5;
            m_Pem_conv_ch[3] = 0.35;
            m_Pem_conv_ch[4] = 0.2;

            m_Pem_conv_fr = new Double[5];
            m_Pem_conv_fr[0] = 0.95;
            m_Pem_conv_fr[1] = 0.8;
            m_Pem_conv_fr[2] = 0.5;
            m_Pem_conv_fr[3] = 0.35;
            m_Pem_conv_fr[4] = 0.2;

            m_Delta_Theta_vt_ch = new Double[2];
            m_Delta_Theta_vt_ch[0] = 2;
            m_Delta_Theta_vt_ch[1] = 1.8;

            m_Delta_Theta_vt_fr = new Double[2];
            m_Delta_Theta_vt_fr[0] = -2;
            m_Delta_Theta_vt_fr[1] = -1.8;
        }

        #region chauffage

        /// <summary>
        /// Conversion du type de donnée <see cref="RT_Data_Emetteur"/> en type de donnée <see cref="COMETH_Data_Emetteur_Chaud"/>.
        /// </summary>
        /// <param name="aRT_Data_Emetteur"></param>
        /// <param name="aMode_de_calcul">Mode de calcul de la consommation d'énergie primaire. <see cref="E_Mode_de_calcul"/>.</param>
        /// <param name="aType_Etude_Sensibilite">Le type d'étude de sensibilité à réaliser. <see cref="E_Type_Etude_Sensibilite"/>.</param> 
        /// <returns>Objet de type <see cref="COMETH_Data_Emetteur_Chaud"/> correspondant
        /// à l'objet <see cref="RT_Data_Emetteur"/> converti.</returns>
        internal COMETH_Data_Emetteur_Chaud Convert_Data_Emetteur_Chaud(RT_Data_Emetteur aRT_Data_Emetteur,
            E_Mode_de_calcul aMode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Init_Prepro();

            COMETH_Data_Emetteur_Chaud result = new COMETH_Data_Emetteur_Chaud();

            // Cem is 1 in every mode. The B-type modes below use fixed values and never read the
            // input emitter, not even its Index.
            result.Cem = 1;

            switch (aMode_de_calcul)
            {
                case E_Mode_de_calcul.Th_B:
                case E_Mode_de_calcul.Th_EB:
                case E_Mode_de_calcul.Th_ERef:
                case E_Mode_de_calcul.Th_DB:   
                    result.Delta_Temp_vs = 0;
                    result.Delta_Temp_vt = 0;
                    result.Pem_conv = m_Pem_conv_ch[2]; // 0.5 => Plancher-plafond
                    result.Per_dos = 0;
                    result.Psd = 0.5;
                    result.Rat_em = 1;
                    break;
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                case E_Mode_de_calcul.Th_DC:

                    result.Index = aRT_Data_Emetteur.Index;

                    // choix entre valeur spécifiée pour le produit ou la valeur par défaut par la mesure
                    if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud == E_Classe_Spatiale_Ch.Valeur_Par_defaut_Classe_Centrale)
                    {
                        result.Delta_Temp_vs = aRT_Data_Emetteur.Delta_Temp_vs_ch;
                    }
                    // choix entre les 4 types d'émetteurs ou poêle/insert
                    else if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud != E_Classe_Spatiale_Ch.Valeur_Par_defaut_Poele_Ou_Insert)
                    {
                        result.Delta_Temp_vs = m_Delta_Theta_vs_ch[(int)aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud - 1/*classe 1 => 0*/][(int)aRT_Data_Emetteur.Carac_Haut_Plafond];
                    }
                    // cas particulier des poêles ou inserts
                    else if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud == E_Classe_Spatiale_Ch.Valeur_Par_defaut_Poele_Ou_Insert)
                    {
                        // Stoves and inserts use a fixed spatial deviation that depends only on
                        // how many levels they serve. Any other level count is rejected.
                        if (aRT_Data_Emetteur.Nombre_niveaux_desservis == E_Nombre_Niveaux_Desservis.Un_Niveau_Desservi)
                        {
                            result.Delta_Temp_vs = 0.9;
                        }
                        else if (aRT_Data_Emetteur.Nombre_niveaux_desservis == E_Nombre_Niveaux_Desservis.Deux_Niveau_Desservi)
                        {
                            result.Delta_Temp_vs = 1.4;
                        }
                        else
                        {
                            throw new InputDataException("La valeur du champ Nombre_niveaux_desservis est incorrecte.", aRT_Data_Emetteur, "Nombre_niveaux_desservis");
                        }
                    }
                    else
                    {
                        throw new InputDataException("La valeur du champ Classe_Variation_Spatiale_Chaud est incorrecte.", aRT_Data_Emetteur, "Classe_Variation_Spatiale_Chaud");
                    }

                    // variation temporelle
                    if (aRT_Data_Emetteur.Statut_Variation_Temporelle_Chaud == E_Statut_Variation_Temporelle_Chaud.Valeur_Certifiee)
                    {
                        result.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_ch;
                    }
                    // valeur justifiée
                    else if (aRT_Data_Emetteur.Statut_Variation_Temporelle_Chaud == E_Statut_Variation_Temporelle_Chaud.Valeur_Justifiee)
                    {
                        // A justified value is raised by 0.5 K compared with a certified one.
                        // Example: 1.2 becomes 1.7.
                        result.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_ch + 0.5;
                    }
                    // valeur conventionnelle
                    else if (aRT_Data_Emetteur.Statut_Variation_Temporelle_Chaud == E_Statut_Variation_Temporelle_Chaud.Valeur_Par_Defaut)
                    {
                        switch (aRT_Data_Emetteur.Couple_Regulateur_Emetteur_Chaud)
                        {
                            // Thermostat Avec Permet Arret Total Emission
                            case E_Couple_Regulateur_Emetteur.Ne_Permet_pas_arret_total_emission:
                                result.Delta_Temp_vt = 2;
                                break;
                            // Thermostat Sans Permet Arret Total Emission
                            case E_Couple_Regulateur_Emetteur.Permet_arret_total_emission:
                                result.Delta_Temp_vt = 1.8;
                                break;
                            default:
                                throw new InputDataException("La valeur du champ Couple_Regulateur_Emetteur_Chaud est incorrecte.", aRT_Data_Emetteur, "Couple_Regulateur_Emetteur_Chaud");
                        }
                    }
                    // valeur conventionnelle Poele/Insert
                    else if (aRT_Data_Emetteur.Statut_Variation_Temporelle_Chaud == E_Statut_Variation_Temporelle_Chaud.Valeur_Conventionnelle_Pour_Poele_Et_Insert)
                    {
                        switch (aRT_Data_Emetteur.Regulation_Poele_Ou_Insert)
                        {
                            // Régulation Thermostat Ambiance
                            case E_Regulation_Poele_Insert.Avec_Thermostat_Ambiance:
                                result.Delta_Temp_vt = 2;
                                break;
                            // Régulation Manuelle
                            case E_Regulation_Poele_Insert.Regulation_Manuelle:
                                result.Delta_Temp_vt = 2.5;
                                break;
                            default:
                                throw new InputDataException("La valeur du champ Regulation_Poele_Ou_Insert est incorrecte.", aRT_Data_Emetteur, "Regulation_Poele_Ou_Insert");
                        }
                    }
                    else
                    {
                        throw new InputDataException("La valeur du champ Statut_Variation_Temporelle_Chaud est incorrecte.", aRT_Data_Emetteur, "Statut_Variation_Temporelle_Chaud");
                    }

                    // Prise en compte de la détection de présence pour les émetteurs
                    if (aRT_Data_Emetteur.detection_presence == RT_Bool_Presence.tous_les_emetteurs_sont_régules_selon_la_présence_dans_la_piece)
                    {                        
                        // The 0.15 K reduction applies only when every emitter is regulated by
                        // presence; partial regulation counts as none.
                        Delta_temp_presence_Ch = - 0.15;
                    }
                    else
                    {                        
                        Delta_temp_presence_Ch = 0;
                    }
                    result.Delta_presence_ch = Delta_temp_presence_Ch;

                    // Must come after both deviations are set, since it adds 0.2 K to each.
                    // Example: 0.8 becomes 1.0.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Chaud)
                    {
                        result.Delta_Temp_vs += 0.2;
                        result.Delta_Temp_vt += 0.2;
                    }

                    // choix entre 7 valeurs prédéfinies ou valeur personnalisée
                    if (aRT_Data_Emetteur.Typologie_Emetteur_Chaud == E_Typologie_Emetteur_Ch.Pem_personnalise)
                    {
                        result.Pem_conv = aRT_Data_Emetteur.Pem_conv_ch;
                    }
                    else
                    {
                        if (aRT_Data_Emetteur.Typologie_Emetteur_Chaud == E_Typologie_Emetteur_Ch.Sans_objet)
                        {
                            throw new InputDataException("La typologie d'un émetteur en chauffage n'a pas été définie", aRT_Data_Emetteur, "Typologie_Emetteur_Chaud");                           
                        }
                        else
                        {
                            // Type enum minus 1 indexes the five-entry table; a value above 5
                            // throws IndexOutOfRangeException.
                            result.Pem_conv = m_Pem_conv_ch[(int)aRT_Data_Emetteur.Typologie_Emetteur_Chaud - 1 /*type 1 => 0*/];
                        }
                    }

                    // Both ratios are rejected only when exactly zero; negative or above-1 values
                    // pass through.
                    if (aRT_Data_Emetteur.Rat_t_ch == 0 || aRT_Data_Emetteur.Rat_s_ch == 0)
                    {
                        throw new InputDataException("Le ratio spatial ou temporel d'un émetteur chaud ne peut pas être nul", aRT_Data_Emetteur, "Rat_t_ch ou Rat_s_ch");
                    }

                    // Example: 0.9 * 0.95 = 0.855.
                    result.Rat_em = aRT_Data_Emetteur.Rat_t_ch * aRT_Data_Emetteur.Rat_s_ch;

                    result.Psd = 0.5;

                    // Only exactly 1 is rejected; values near 1 pass.
                    if (aRT_Data_Emetteur.Per_dos == 1)
                    {
                        throw new InputDataException("Les pertes au dos ne peuvent pas être égales à 1", aRT_Data_Emetteur, "Per_dos");
                    }

                    result.Per_dos = aRT_Data_Emetteur.Per_dos;
                    break;
                default:
                    // Any unlisted mode is rejected with NotSupportedException here, but with
                    // InputDataException in the cooling conversion.
                    throw new System.NotSupportedException("Mode de calcul non supporté");
            }

            return result;
        }
       
        #endregion

        #region refroidissement

        /// <summary>
        /// Conversion du type de donnée <see cref="RT_Data_Emetteur"/> en type de donnée <see cref="COMETH_Data_Emetteur_Froid"/>.
        /// </summary>
        /// <param name="aRT_Data_Emetteur"></param>
        /// <param name="aMode_de_calcul">Mode de calcul de la consommation d'énergie primaire. <see cref="E_Mode_de_calcul"/>.</param>
        /// <param name="aType_Etude_Sensibilite">Le type d'étude de sensibilité à réaliser. <see cref="E_Type_Etude_Sensibilite"/>.</param>
        /// <returns>Objet de type <see cref="COMETH_Data_Emetteur_Froid"/> correspondant
        /// à l'objet <see cref="RT_Data_Emetteur"/> converti.</returns>
        internal COMETH_Data_Emetteur_Froid Convert_Data_Emetteur_Froid(RT_Data_Emetteur aRT_Data_Emetteur, 
            E_Mode_de_calcul aMode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Init_Prepro();

            COMETH_Data_Emetteur_Froid result = new COMETH_Data_Emetteur_Froid();

            result.Cem = 1;

            switch (aMode_de_calcul)
            {
                case E_Mode_de_calcul.Th_B:
                case E_Mode_de_calcul.Th_EB:
                case E_Mode_de_calcul.Th_ERef:
                case E_Mode_de_calcul.Th_DB:
                    result.Cem = 1;
                    result.Delta_Temp_vs = 0;
                    result.Delta_Temp_vt = 0;
                    result.Pem_conv = m_Pem_conv_fr[2]; // 0.5 => Plancher-plafond
                    result.Per_dos = 0;
                    result.Rat_em = 1;
                    result.Psd = 0.5;
                    break;
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                case E_Mode_de_calcul.Th_DC:

                    result.Index = aRT_Data_Emetteur.Index;

                    // choix entre valeur spécifiée pour le produit ou la valeur par défaut par la mesure
                    if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Froid == E_Classe_Spatiale_Fr.Valeur_Par_défaut_Classe_Ventilo_Et_Plancher_Rayo_Froid)
                    {
                        result.Delta_Temp_vs = aRT_Data_Emetteur.Delta_Temp_vs_fr;
                    }
                    else
                    {
                        result.Delta_Temp_vs = m_Delta_Theta_vs_fr[(int)aRT_Data_Emetteur.Classe_Variation_Spatiale_Froid - 1/*classe 1 => 0*/][(int)aRT_Data_Emetteur.Carac_Haut_Plafond];
                    }

                    // choix entre 7 valeurs prédéfinies ou valeur personnalisée
                    if (aRT_Data_Emetteur.Typologie_Emetteur_Froid == E_Typologie_Emetteur_Fr.Pem_personnalise)
                    {
                        result.Pem_conv = aRT_Data_Emetteur.Pem_conv_fr;
                    }
                    else
                    {
                        if (aRT_Data_Emetteur.Typologie_Emetteur_Froid == E_Typologie_Emetteur_Fr.Sans_objet)
                        {
                            throw new InputDataException("La typologie d'un émetteur en refroidissement n'a pas été définie", aRT_Data_Emetteur, "Typologie_Emetteur_Froid");
                        }
                        else
                        {
                            result.Pem_conv = m_Pem_conv_fr[(int)aRT_Data_Emetteur.Typologie_Emetteur_Froid - 1 /*type 1 => 0*/];
                        }
                    }

                    // variation temporelle
                    if (aRT_Data_Emetteur.Statut_Variation_Temporelle_Froid == E_Statut_Variation_Temporelle_Froid.Valeur_Certifiee)
                    {
                        result.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_fr;
                    }
                    else if (aRT_Data_Emetteur.Statut_Variation_Temporelle_Froid == E_Statut_Variation_Temporelle_Froid.Valeur_Justifiee)
                    {
                        // Cooling deviations are negative, so the 0.5 K adjustment for a justified
                        // value is subtracted. Example: -1.2 becomes -1.7.
                        result.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_fr - 0.5;
                    }
                    // valeur conventionnelle
                    else if (aRT_Data_Emetteur.Statut_Variation_Temporelle_Froid == E_Statut_Variation_Temporelle_Froid.Valeur_Par_Defaut)
                    {
                        switch (aRT_Data_Emetteur.Couple_Regulateur_Emetteur_Froid)
                        {
                            // Thermostat Avec Permet Arret Total Emission
                            case E_Couple_Regulateur_Emetteur.Ne_Permet_pas_arret_total_emission:
                                result.Delta_Temp_vt = -2;
                                break;
                            // Thermostat Sans Permet Arret Total Emission
                            case E_Couple_Regulateur_Emetteur.Permet_arret_total_emission:
                                result.Delta_Temp_vt = -1.8;
                                break;
                            default:
                                throw new InputDataException("La valeur du champ Couple_Regulateur_Emetteur_Froid est incorrecte.", aRT_Data_Emetteur, "Couple_Regulateur_Emetteur_Froid");
                        }
                    }
                    else
                    {
                        throw new InputDataException("La valeur du champ Statut_Variation_Temporelle_Froid est incorrecte.", aRT_Data_Emetteur, "Statut_Variation_Temporelle_Froid");
                    }

                    // Must follow both deviations. It mirrors the heating study by moving each
                    // deviation 0.2 K further negative.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Froid)
                    {
                        result.Delta_Temp_vs -= 0.2;
                        result.Delta_Temp_vt -= 0.2;
                    }

                    // Same exact-zero rule as the heating ratios, applied to the cooling inputs.
                    if (aRT_Data_Emetteur.Rat_t_fr == 0 || aRT_Data_Emetteur.Rat_s_fr == 0)
                    {
                        throw new InputDataException("Le ratio spatial ou temporel d'un émetteur froid ne peut pas être nul", aRT_Data_Emetteur, "Rat_t_fr ou Rat_s_fr");
                    }

                    result.Rat_em = aRT_Data_Emetteur.Rat_t_fr * aRT_Data_Emetteur.Rat_s_fr;

                    result.Psd = 0.5;

                    // Per_dos is shared between heating and cooling, so this check repeats the
                    // heating one on the same field.
                    if (aRT_Data_Emetteur.Per_dos == 1)
                    {
                        throw new InputDataException("Les pertes au dos ne peuvent pas être égales à 1", aRT_Data_Emetteur, "Per_dos");
                    }

                    result.Per_dos = aRT_Data_Emetteur.Per_dos;
                    break;
                default:
                    throw new InputDataException("Cas à implémenter");
            }

            return result;
        }

        #endregion

    }
}
