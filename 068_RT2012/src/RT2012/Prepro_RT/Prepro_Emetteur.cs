/*
 * Converts one emitter input record into heating or cooling emitter data for the COMETH
 * calculation. Each conversion method first calls Init_Prepro, which rebuilds the lookup tables on
 * the shared instance. It then fills a new output object. Reference modes (Th_B, Th_EB, Tic_ref)
 * get fixed values. Th_C and Th_EC take spatial and temporal variation, convective part, emission
 * ratio and back losses from the input, or look them up in the tables by enum value. Bad choices
 * in several fields, zero ratios and back losses of exactly 1 raise RT_Data_Exception.
 */
using System;
using RT2012.Entree.Emi;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using COMETH;
using RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT
{
    /// <summary>
    /// Classe de pre processing de la donnée RT_Data_Emetteur.
    /// </summary>
    class Prepro_Emetteur
    {
        #region Champs
        /// <summary>
        /// Backing field for the lazily created shared instance; it is set on the first read of
        /// InstancePartagee, with no locking.
        /// </summary>
        private static Prepro_Emetteur _instance;
        /// <summary>
        /// Instance partagée dematériel.
        /// </summary>
        /// <value>The instance partagee.</value>
        public static Prepro_Emetteur InstancePartagee
        {
            get
            {
                // Only the first read creates the object, and later reads return that same object,
                // so every caller shares the table fields below.
                if (_instance == null)
                {
                    _instance = new Prepro_Emetteur();
                }
                return _instance;
            }
        }
        /// <summary>
        /// Heating spatial-variation table. The row is the spatial class value minus 1 and the
        /// column is Carac_Haut_Plafond cast to int, giving 5 rows of 4 values.
        /// </summary>
        public double[][] m_Delta_Theta_vs_ch;
        /// <summary>
        /// Cooling spatial-variation table: 3 rows of 4 values, indexed the same way as the heating
        /// table.
        /// </summary>
        double[][] m_Delta_Theta_vs_fr;
        /// <summary>
        /// Default heating convective part, indexed by heating typology value minus 1.
        /// </summary>
        double[] m_Pem_conv_ch;
        /// <summary>
        /// Default cooling convective part, indexed by cooling typology value minus 1.
        /// </summary>
        double[] m_Pem_conv_fr;
        /// <summary>
        /// Default heating temporal variation: index 0 when the regulator-emitter pair cannot stop
        /// emission completely, index 1 when it can.
        /// </summary>
        double[] m_Delta_Theta_vt_ch;
        /// <summary>
        /// Cooling counterpart of the temporal defaults, with the same index meaning and negative
        /// signs.
        /// </summary>
        double[] m_Delta_Theta_vt_fr;
        #endregion
        #region Méthodes
        /// <summary>
        /// Methode d'initialisation du preprocessing des emetteurs.
        /// </summary>
        private void Init_Prepro()
        {
            #region Initialsiation des champs.

            #region Heating
            // All tables are reallocated on every conversion call, so any change made to the
            // public heating table between calls is overwritten before it is used.
            m_Delta_Theta_vs_ch = new double[5][];
            m_Delta_Theta_vs_ch[0] = new double[4] { 0, 0, 0, 0 };
            m_Delta_Theta_vs_ch[1] = new double[4] { 0, 0, 0.5, 1 };
            // Example: a heating class with integer value 3 and a ceiling-height value of 2 select
            // row 2, column 2, which gives 1.7.
            m_Delta_Theta_vs_ch[2] = new double[4] { 0, 0.6, 1.7, 2.8 };
            m_Delta_Theta_vs_ch[3] = new double[4] { 0.2, 0.8, 1.2, 1.6 };
            m_Delta_Theta_vs_ch[4] = new double[4] { 0.4, 1.2, 2.0, 2.8 };
            #endregion

            #region Cooling
            // Example: a cooling class with value 1 and a ceiling-height value of 3 give row 0,
            // column 3, which is 1.2; the last row yields 0 for any height.
            m_Delta_Theta_vs_fr = new double[3][];
            m_Delta_Theta_vs_fr[0] = new double[] { 0, 0.4, 0.8, 1.2 };
            m_Delta_Theta_vs_fr[1] = new double[] { 0, 0.2, 0.4, 0.6 };
            m_Delta_Theta_vs_fr[2] = new double[] { 0, 0, 0, 0 };
            #endregion

            #region Heating
            // Example: heating typology value 2 maps to index 1, which gives 0.7.
            m_Pem_conv_ch = new double[5] { 0.95, 0.7, 0.5, 0.35, 0.2 };
            #endregion

            #region Cooling
            // Only index 1 differs from heating: 0.8 here against 0.7 there.
            m_Pem_conv_fr = new double[5] { 0.95, 0.8, 0.5, 0.35, 0.2 };
            #endregion

            #region Heating
            m_Delta_Theta_vt_ch = new double[2] { 2, 1.8 };
            #endregion

            #region Cooling
            m_Delta_Theta_vt_fr = new double[2] { -2, -1.8 };
            #endregion
            #endregion
        }
        /// <summary>
        /// Methode de conversion d'une donnée d'entree RT_Data_Emetteur_Chaud
        /// vers une donnée de calcul COMETH_Data_Emetteur_Chaud.
        /// </summary>
        /// <param name="aRT_Data_Emetteur">Donnée d'entrée RT_Data_Emetteur</param>
        /// <param name="aMode_de_calcul">Mode de calcul RT.</param>
        /// <returns>Donnée COMETH_Data_Emetteur_Chaud.</returns>
        internal COMETH_Data_Emetteur_Chaud Convert_Data_Emetteur_Chaud(RT_Data_Emetteur aRT_Data_Emetteur, E_Mode_de_calcul aMode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            //Init
            Init_Prepro();
            //Valeurs de sortie
            COMETH_Data_Emetteur_Chaud l_Sortie = new COMETH_Data_Emetteur_Chaud();

            //Initialisation par défaut pour gestion des bases et de ref
            l_Sortie.Cem = 1;

            // Only five modes are handled; any other mode falls through to the default and throws.
            switch (aMode_de_calcul)
            {
                case E_Mode_de_calcul.Th_B:
                case E_Mode_de_calcul.Th_EB:
                // Reference emitter: every output is fixed and the input record is not read, so
                // Index stays as the new object set it.
                case E_Mode_de_calcul.Tic_ref:
                    //cas de l'émetteur de ref.

                    //Récupération des données.
                    l_Sortie.Delta_Temp_vs = 0;
                    l_Sortie.Delta_Temp_vt = 0;
                    l_Sortie.Pem_conv = 0.5;
                    l_Sortie.Per_dos = 0;
                    l_Sortie.Psd = 0.5;
                    l_Sortie.Rat_em = 1;
                    break;
                case E_Mode_de_calcul.Th_C:
                // Standard case, where the outputs are derived from the input record.
                case E_Mode_de_calcul.Th_EC:
                    //Cas standard
                    //Récupération des données.
                    //Index valire d'emetteur
                    l_Sortie.Index = aRT_Data_Emetteur.Index;

                    #region cas du Delta_Theta_vs_ch
                    // Spatial variation comes from one of three sources: the supplied value, a
                    // table lookup, or the stove/insert defaults chosen by the number of levels
                    // served.
                    if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud == E_Classe_Spatiale_Ch.Classe_Fournie)
                    {
                        l_Sortie.Delta_Temp_vs = aRT_Data_Emetteur.Delta_Temp_vs_ch;
                    }
                    else if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud != E_Classe_Spatiale_Ch.Valeur_Par_defaut_Poele_Ou_Insert)
                    {
                        // The lookup works only when the class value minus 1 falls in 0..4 and
                        // Carac_Haut_Plafond falls in 0..3; outside those ranges, array indexing
                        // throws IndexOutOfRangeException rather than RT_Data_Exception.
                        l_Sortie.Delta_Temp_vs = m_Delta_Theta_vs_ch[(int)aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud - 1][(int)aRT_Data_Emetteur.Carac_Haut_Plafond];
                    }
                    else if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud == E_Classe_Spatiale_Ch.Valeur_Par_defaut_Poele_Ou_Insert)
                    {
                        //Cas du poele ou insert (valeur par défaut).
                        if (aRT_Data_Emetteur.Nombre_niveaux_desservis == E_Nombre_Niveaux_Desservis.Un_Niveau_Desservi)
                        {
                            // Stove or insert defaults: 0.9 for one level served, 1.4 for two; any
                            // other level count is rejected.
                            l_Sortie.Delta_Temp_vs = 0.9;
                        }
                        else if (aRT_Data_Emetteur.Nombre_niveaux_desservis == E_Nombre_Niveaux_Desservis.Deux_Niveau_Desservi)
                        {
                            l_Sortie.Delta_Temp_vs = 1.4;
                        }
                        else
                        {
                            throw new RT_Data_Exception("La valeur du champ Nombre_niveaux_desservis est incorrecte.", (RT_Data_Objet_Base)aRT_Data_Emetteur, "Nombre_niveaux_desservis");
                        }
                    }
                    else
                    {
                        throw new RT_Data_Exception("La valeur du champ Classe_Variation_Spatiale_Chaud est incorrecte.", (RT_Data_Objet_Base)aRT_Data_Emetteur, "Classe_Variation_Spatiale_Chaud");
                    }
                    #endregion
                    //Cas de delta_Theta_vt_ch
                    switch (aRT_Data_Emetteur.Statut_Variation_Temporelle_Chaud)
                    {
                        case E_Statut_Variation_Temporelle_Chaud.Valeur_Certifiee:
                            l_Sortie.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_ch;
                            break;
                        case E_Statut_Variation_Temporelle_Chaud.Valeur_Justifiee:
                            // A justified value is raised by 0.5. Example: a declared 1.2 becomes
                            // 1.7.
                            l_Sortie.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_ch + 0.5;
                            break;
                        case E_Statut_Variation_Temporelle_Chaud.Valeur_Par_Defaut:
                            // The default is read from m_Delta_Theta_vt_ch by whether the
                            // regulator-emitter pair allows emission to stop completely: 2 if not,
                            // 1.8 if so.
                            switch (aRT_Data_Emetteur.Couple_Regulateur_Emetteur_Chaud)
                            {
                                case E_Couple_Regulateur_Emetteur.Ne_Permet_pas_arret_total_emission:
                                    l_Sortie.Delta_Temp_vt = m_Delta_Theta_vt_ch[0];
                                    break;
                                case E_Couple_Regulateur_Emetteur.Permet_arret_total_emission:
                                    l_Sortie.Delta_Temp_vt = m_Delta_Theta_vt_ch[1];
                                    break;
                                default:
                                    throw new RT_Data_Exception("La valeur du champ Couple_Regulateur_Emetteur_Chaud est incorrecte.", (RT_Data_Objet_Base)aRT_Data_Emetteur, "Couple_Regulateur_Emetteur_Chaud");
                            }
                            break;
                        // Conventional values for stoves or inserts: 2 with a room thermostat, 2.5
                        // with manual control.
                        case E_Statut_Variation_Temporelle_Chaud.Valeur_Conventionnelle_Pour_Poele_Et_Insert:
                            switch (aRT_Data_Emetteur.Regulation_Poele_Ou_Insert)
                            {
                                case E_Regulation_Poele_Insert.Avec_Thermostat_Ambiance:
                                    l_Sortie.Delta_Temp_vt = 2;
                                    break;
                                case E_Regulation_Poele_Insert.Regulation_Manuelle:
                                    l_Sortie.Delta_Temp_vt = 2.5;
                                    break;
                                default:
                                    throw new RT_Data_Exception("La valeur du champ Regulation_Poele_Ou_Insert est incorrecte.", (RT_Data_Objet_Base)aRT_Data_Emetteur, "Regulation_Poele_Ou_Insert");
                            }
                            break;
                        default:
                            throw new RT_Data_Exception("La valeur du champ Statut_Variation_Temporelle_Chaud est incorrecte.", (RT_Data_Objet_Base)aRT_Data_Emetteur, "Statut_Variation_Temporelle_Chaud");
                    }
                    //Ajustement par défaut variation service des facteurs de rendement :
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Chaud)
                    {
                        // This runs after both variations are settled, so the +0.2 applies to
                        // supplied, justified and default values alike. Example: 1.7 becomes 1.9.
                        l_Sortie.Delta_Temp_vs = l_Sortie.Delta_Temp_vs + 0.2;
                        l_Sortie.Delta_Temp_vt = l_Sortie.Delta_Temp_vt + 0.2;
                    }

                    #region Calcul de Pem_conv
                    // The convective part is either the custom input value or the default for the
                    // typology; an Undefined typology is rejected.
                    if (aRT_Data_Emetteur.Typologie_Emetteur_Chaud == E_Typologie_Emetteur_Ch.Pem_personnalise)
                    {
                        l_Sortie.Pem_conv = aRT_Data_Emetteur.Pem_conv_ch;
                    }
                    else if (aRT_Data_Emetteur.Typologie_Emetteur_Chaud == E_Typologie_Emetteur_Ch.Undefined)
                    {
                        throw new RT_Data_Exception("La typologie d'un émetteur en chauffage n'a pas été définie", aRT_Data_Emetteur, "Typologie_Emetteur_Chaud");
                    }
                    else
                    {
                        // Pem_personnalise and Undefined are handled above, so each remaining
                        // typology must map to an index in 0..4.
                        l_Sortie.Pem_conv = m_Pem_conv_ch[(int)aRT_Data_Emetteur.Typologie_Emetteur_Chaud - 1];
                    }
                    #endregion

                    #region Calcul de Rat_em
                    // Both ratios are checked for exact zero before being multiplied. Example: 0.9
                    // × 1.1 gives an Rat_em of 0.99.
                    if (aRT_Data_Emetteur.Rat_t_ch == 0 || aRT_Data_Emetteur.Rat_s_ch == 0)
                    {
                        throw new RT_Data_Exception("Le ratio spatial ou temporel d'un émetteur chaud ne peut pas être nul", aRT_Data_Emetteur, "Rat_t_ch ou Rat_s_ch");
                    }
                    l_Sortie.Rat_em = aRT_Data_Emetteur.Rat_t_ch * aRT_Data_Emetteur.Rat_s_ch;
                    #endregion

                    // Psd is 0.5 whatever the mode.
                    l_Sortie.Psd = 0.5;

                    //Vérifie que les pertes au dos ne valent pas 1 ( /0 )
                    if (aRT_Data_Emetteur.Per_dos == 1)
                    {
                        // Only exact equality with 1 is rejected; any other value is copied
                        // through unchanged.
                        throw new RT_Data_Exception("Les pertes au dos ne peuvent pas être égales à 1", aRT_Data_Emetteur, "Per_dos");
                    }
                    l_Sortie.Per_dos = aRT_Data_Emetteur.Per_dos;

                    break;

                default:
                    // For modes not listed above, the heating path throws NotSupportedException,
                    // whereas the cooling path throws RT_Data_Exception.
                    throw new System.NotSupportedException("Mode de calcul non supporté");
            }

            // In the standard case, each output field has been set or an exception has been
            // thrown.
            return l_Sortie;
        }

        /// <summary>
        /// Methode de conversion d'une donnée d'entree RT_Data_Emetteur_Froid
        /// vers une donnée de calcul COMETH_Data_Emetteur_Froid.
        /// </summary>
        /// <param name="aRT_Data_Emetteur">Donnée d'entrée RT_Data_Emetteur</param>
        /// <param name="aMode_de_calcul">Mode de calcul RT.</param>
        /// <returns>Donnée COMETH_Data_Emetteur_Froid.</returns>
        internal COMETH_Data_Emetteur_Froid Convert_Data_Emetteur_Froid(RT_Data_Emetteur aRT_Data_Emetteur, E_Mode_de_calcul aMode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            //Init
            Init_Prepro();
            //Valeurs de sortie
            COMETH_Data_Emetteur_Froid l_Sortie = new COMETH_Data_Emetteur_Froid();

            //Initialisation par défaut pour gestion des bases et de ref
            l_Sortie.Cem = 1;

            switch (aMode_de_calcul)
            {
                case E_Mode_de_calcul.Th_B:
                case E_Mode_de_calcul.Th_EB:
                case E_Mode_de_calcul.Tic_ref:
                    // This repeats the Cem default set just before the switch.
                    l_Sortie.Cem = 1;
                    l_Sortie.Delta_Temp_vs = 0;
                    l_Sortie.Delta_Temp_vt = 0;
                    l_Sortie.Pem_conv = 0.5;
                    l_Sortie.Per_dos = 0;
                    l_Sortie.Rat_em = 1;
                    l_Sortie.Psd = 0.5;
                    break;
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                    //Cas standard
                    //Récupération des données.
                    //Index valire d'emetteur
                    l_Sortie.Index = aRT_Data_Emetteur.Index;

                    // Unlike heating, cooling has only two branches: there is no stove/insert
                    // default and no check on the class before the lookup.
                    if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Froid == E_Classe_Spatiale_Fr.Classe_Fournie)
                    {
                        l_Sortie.Delta_Temp_vs = aRT_Data_Emetteur.Delta_Temp_vs_fr;
                    }
                    else
                    {
                        // The lookup needs the class value minus 1 to fall in 0..2 and
                        // Carac_Haut_Plafond to fall in 0..3; otherwise indexing throws
                        // IndexOutOfRangeException.
                        l_Sortie.Delta_Temp_vs = m_Delta_Theta_vs_fr[(int)aRT_Data_Emetteur.Classe_Variation_Spatiale_Froid - 1][(int)aRT_Data_Emetteur.Carac_Haut_Plafond];
                    }

                    #region Calcul de Pem_conv'
                    if (aRT_Data_Emetteur.Typologie_Emetteur_Froid == E_Typologie_Emetteur_Fr.Pem_personnalise)
                    {
                        l_Sortie.Pem_conv = aRT_Data_Emetteur.Pem_conv_fr;
                    }
                    else if (aRT_Data_Emetteur.Typologie_Emetteur_Froid == E_Typologie_Emetteur_Fr.Undefined)
                    {
                        throw new RT_Data_Exception("La typologie d'un émetteur en refroidissement n'a pas été définie", aRT_Data_Emetteur, "Typologie_Emetteur_Froid");
                    }
                    else
                    {
                        // Example: cooling typology value 2 maps to index 1, which gives 0.8.
                        l_Sortie.Pem_conv = m_Pem_conv_fr[(int)aRT_Data_Emetteur.Typologie_Emetteur_Froid - 1];
                    }
                    #endregion

                    // Cooling temporal variation handles three statuses; any other status throws.
                    switch (aRT_Data_Emetteur.Statut_Variation_Temporelle_Froid)
                    {
                        case E_Statut_Variation_Temporelle_Froid.Valeur_Certifiee:
                            l_Sortie.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_fr;
                            break;
                        case E_Statut_Variation_Temporelle_Froid.Valeur_Justifiee:
                            // Cooling moves the justified value down by 0.5, mirroring the heating
                            // +0.5. Example: -1.0 becomes -1.5.
                            l_Sortie.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_fr - 0.5;
                            break;
                        case E_Statut_Variation_Temporelle_Froid.Valeur_Par_Defaut:
                            // The defaults come from m_Delta_Theta_vt_fr: -2 when emission cannot
                            // stop completely, -1.8 when it can.
                            switch (aRT_Data_Emetteur.Couple_Regulateur_Emetteur_Froid)
                            {
                                case E_Couple_Regulateur_Emetteur.Ne_Permet_pas_arret_total_emission:
                                    l_Sortie.Delta_Temp_vt = m_Delta_Theta_vt_fr[0];
                                    break;
                                case E_Couple_Regulateur_Emetteur.Permet_arret_total_emission:
                                    l_Sortie.Delta_Temp_vt = m_Delta_Theta_vt_fr[1];
                                    break;
                                default:
                                    throw new RT_Data_Exception("La valeur du champ Couple_Regulateur_Emetteur_Froid est incorrecte.", (RT_Data_Objet_Base)aRT_Data_Emetteur, "Couple_Regulateur_Emetteur_Froid");
                            }
                            break;
                        default:
                            throw new RT_Data_Exception("La valeur du champ Statut_Variation_Temporelle_Froid est incorrecte.", (RT_Data_Objet_Base)aRT_Data_Emetteur, "Statut_Variation_Temporelle_Froid");
                    }

                    //Ajustement
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Froid)
                    {
                        // This sensitivity study lowers both variations by 0.2. Example: -1.8
                        // becomes -2.0.
                        l_Sortie.Delta_Temp_vs = l_Sortie.Delta_Temp_vs - 0.2;
                        l_Sortie.Delta_Temp_vt = l_Sortie.Delta_Temp_vt - 0.2;
                    }

                    #region Calcul de Rat_em & Psd
                    if (aRT_Data_Emetteur.Rat_t_fr == 0 || aRT_Data_Emetteur.Rat_s_fr == 0)
                    {
                        throw new RT_Data_Exception("Le ratio spatial ou temporel d'un émetteur froid ne peut pas être nul", aRT_Data_Emetteur, "Rat_t_fr ou Rat_s_fr");
                    }
                    // Emission ratio is the product of the temporal and spatial cooling ratios,
                    // each already checked to be non-zero.
                    l_Sortie.Rat_em = aRT_Data_Emetteur.Rat_t_fr * aRT_Data_Emetteur.Rat_s_fr;
                    #endregion

                    //Injection du paramètre d'influence.
                    l_Sortie.Psd = 0.5;

                    //Vérifie que les pertes au dos ne valent pas 1 ( /0 )
                    if (aRT_Data_Emetteur.Per_dos == 1)
                    {
                        throw new RT_Data_Exception("Les pertes au dos ne peuvent pas être égales à 1", aRT_Data_Emetteur, "Per_dos");
                    }
                    // Back losses are shared with heating: both methods read the same Per_dos
                    // field of the input.
                    l_Sortie.Per_dos = aRT_Data_Emetteur.Per_dos;

                    break;
                default:
                    // This exception is built from a message only, with no record or field name
                    // attached.
                    throw new RT_Data_Exception("Cas à implémenter");
            }


            // The object is returned without any further change after the switch.
            return l_Sortie;
        }
        #endregion
    }

}
