/*
 * Converts one RT emitter input record into COMETH heating or cooling emitter data. Each converter
 * first refills static lookup tables. Modes Th_B, Th_EB and Tic_ref then receive fixed values.
 * Modes Th_C and Th_EC derive the spatial and temporal temperature deltas, the convective share,
 * the emission ratio and the back losses from the input. For each of these, the code chooses
 * between a given value, a table lookup or a fixed default according to status fields, and throws
 * RT_Data_Exception on unexpected enum values, zero ratios or back losses of exactly 1. The
 * cooling path mirrors the heating path with negative temperature deltas.
 */
using System;
using RT2012.Entree.Emi;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT2012
{
    internal class Prepro_Emetteur
    {
        /// <summary>
        /// correction de Theta_vs_ch
        /// </summary>
        public static double[][] m_Delta_Theta_vs_ch;

        /// <summary>
        /// correction de Theta_vs_fr
        /// </summary>
        private static double[][] m_Delta_Theta_vs_fr;
       
        // Chauffage
        private static double[] m_Pem_conv_ch;   
        // Froid
        private static double[] m_Pem_conv_fr;
        private static double[] m_Delta_Theta_vt_ch;
        private static double[] m_Delta_Theta_vt_fr;
        

        /// <summary>
        /// Rebuilds every table on each converter call, which also resets values written into the
        /// public heating table since the last call.
        /// </summary>
        private static void Init_Prepro()
        {
            // Chauffage et Froid
            m_Delta_Theta_vs_ch = new double[5][];
            m_Delta_Theta_vs_ch[0] = new double[4];
            m_Delta_Theta_vs_ch[1] = new double[] { 0, 0, 0.5, 1 };
            m_Delta_Theta_vs_ch[2] = new double[] { 0, 0.6, 1.7, 2.8 };
            m_Delta_Theta_vs_ch[3] = new double[] { 0.2, 0.8, 1.2, 1.6 };
            m_Delta_Theta_vs_ch[4] = new double[] { 0.4, 1.2, 2.0, 2.8 };

            m_Delta_Theta_vs_fr = new double[3][];
            // Cooling rows follow the same indexing as heating. The last row stays all zero.
            m_Delta_Theta_vs_fr[0] = new double[] { 0, 0.4, 0.8, 1.2 };
            m_Delta_Theta_vs_fr[1] = new double[] { 0, 0.2, 0.4, 0.6 };
            m_Delta_Theta_vs_fr[2] = new double[4];

            // Chauffage
            m_Pem_conv_ch = new double[] {0.95, 0.7, 0.5, 0.35, 0.2};
            // Froid
            m_Pem_conv_fr = new  double[] {0.95, 0.8, 0.5, 0.35, 0.2};
            m_Delta_Theta_vt_ch = new double[] {2.0, 1.8};
            m_Delta_Theta_vt_fr = new  double[] {-2.0, -1.8};

        }
        /// <summary>
        /// Construction du data à partir de l'entrée RT et des paramètres de configuration
        /// </summary>
        /// <param name="aRT_Data_Emetteur"></param>
        /// <param name="aMode_de_calcul"></param>
        /// <returns></returns>
        internal static COMETH.COMETH_Data_Emetteur_Chaud Convert_Data_Emetteur_Chaud(RT_Data_Emetteur aRT_Data_Emetteur, E_Mode_de_calcul aMode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {

            // Runs before any lookup so the tables are filled even on the first call.
            Init_Prepro();
            COMETH.COMETH_Data_Emetteur_Chaud aCOMETH_Data_Emetteur = new COMETH.COMETH_Data_Emetteur_Chaud();
            // Cem is 1 in every mode.
            aCOMETH_Data_Emetteur.Cem = 1;
            switch (aMode_de_calcul)
            {
                // These modes ignore the input values and use fixed conventional data. Index is
                // not copied here, so it keeps its default.
                case E_Mode_de_calcul.Th_B:       
                case E_Mode_de_calcul.Th_EB:  
                case E_Mode_de_calcul.Tic_ref:
                    aCOMETH_Data_Emetteur.Delta_Temp_vs = 0;
                    aCOMETH_Data_Emetteur.Delta_Temp_vt = 0;
                    aCOMETH_Data_Emetteur.Pem_conv = 0.5;
                    aCOMETH_Data_Emetteur.Per_dos = 0;
                    aCOMETH_Data_Emetteur.Psd = 0.5;
                    aCOMETH_Data_Emetteur.Rat_em = 1;
                    break;
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:

                    // Only these modes read the RT record.
                    aCOMETH_Data_Emetteur.Index = aRT_Data_Emetteur.Index;
                    // Delta_Temp_vs_ch
                    if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud == E_Classe_Spatiale_Ch.Valeur_Certifiee)
                    {
                        aCOMETH_Data_Emetteur.Delta_Temp_vs = aRT_Data_Emetteur.Delta_Temp_vs_ch;
                    }
                    else if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud != E_Classe_Spatiale_Ch.Valeur_Par_defaut_Poele_Ou_Insert)
                    {
                        // Example: a class with integer value 3 and a ceiling value of 2 gives row
                        // 2, column 2, which is 1.7. A class value outside 1 to 5 or a ceiling
                        // value outside 0 to 3 throws IndexOutOfRangeException.
                        aCOMETH_Data_Emetteur.Delta_Temp_vs =  m_Delta_Theta_vs_ch[(int)aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud-1][(int)aRT_Data_Emetteur.Carac_Haut_Plafond];
                    }
                    else
                    {
                        // The stove or insert default depends only on how many levels are served.
                        // Any value other than ground floor or two levels throws.
                        if (aRT_Data_Emetteur.Nombre_niveaux_desservis == E_Nombre_Niveaux_Desservis.Rez_De_Chaussee)
                        {
                            aCOMETH_Data_Emetteur.Delta_Temp_vs = 0.9;
                        }
                        else if (aRT_Data_Emetteur.Nombre_niveaux_desservis == E_Nombre_Niveaux_Desservis.Deux_Niveau_Desservi)
                        {
                            aCOMETH_Data_Emetteur.Delta_Temp_vs = 1.4;
                        }
                        else
                        {
                            throw new RT_Data_Exception("La valeur du champ Nombre_niveaux_desservis est incorrecte.", aRT_Data_Emetteur, "Nombre_niveaux_desservis");
                        }
                    }

                    // Delta_Temp_vt_ch
                    switch (aRT_Data_Emetteur.Statut_Variation_Temporelle_Chaud)
                    {
                        case E_Statut_Variation_Temporelle_Chaud.Valeur_Certifiee:
                            aCOMETH_Data_Emetteur.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_ch;
                            break;
                        case E_Statut_Variation_Temporelle_Chaud.Valeur_Justifiee:
                            // A justified value carries a 0.5 penalty over the certified one.
                            // Example: 1.2 becomes 1.7.
                            aCOMETH_Data_Emetteur.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_ch + 0.5;
                            break;
                        case E_Statut_Variation_Temporelle_Chaud.Valeur_Par_Defaut:
                            // Default values: 2 when the regulator cannot stop emission
                            // completely, 1.8 when it can.
                            switch (aRT_Data_Emetteur.Couple_Regulateur_Emetteur_Chaud)
                            {
                                case E_Couple_Regulateur_Emetteur.Ne_Permet_pas_arret_total_emission:
                                    aCOMETH_Data_Emetteur.Delta_Temp_vt = 2;
                                    break;
                                case E_Couple_Regulateur_Emetteur.Permet_arret_total_emission:
                                    aCOMETH_Data_Emetteur.Delta_Temp_vt = 1.8;
                                    break;
                                default:
                                    throw new RT_Data_Exception("La valeur du champ Couple_Regulateur_Emetteur_Chaud est incorrecte.", aRT_Data_Emetteur, "Couple_Regulateur_Emetteur_Chaud");
                            }
                            break;

                        case E_Statut_Variation_Temporelle_Chaud.Valeur_Conventionnelle_Pour_Poele_Et_Insert:
                            // Stoves and inserts with a room thermostat get 2, and manual
                            // regulation gets 2.5.
                            switch (aRT_Data_Emetteur.Regulation_Poele_Ou_Insert)
                            {
                                case E_Regulation_Poele_Insert.Avec_Thermostat_Ambiance:
                                    aCOMETH_Data_Emetteur.Delta_Temp_vt = 2;
                                    break;
                                case E_Regulation_Poele_Insert.Regulation_Manuelle:
                                    aCOMETH_Data_Emetteur.Delta_Temp_vt = 2.5;
                                    break;
                                default:
                                    throw new RT_Data_Exception("La valeur du champ Regulation_Poele_Ou_Insert est incorrecte.", aRT_Data_Emetteur, "Regulation_Poele_Ou_Insert");
                            }
                            break;
                        default:
                            throw new RT_Data_Exception("La valeur du champ Statut_Variation_Temporelle_Chaud est incorrecte.", aRT_Data_Emetteur, "Statut_Variation_Temporelle_Chaud");
                    }


                    // etude d'impact varia OK
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Chaud)
                    {
                        // Applied after the deltas are chosen, so even certified values shift.
                        // Example: 1.7 and 2 become 1.9 and 2.2.
                        aCOMETH_Data_Emetteur.Delta_Temp_vs += 0.2;
                        aCOMETH_Data_Emetteur.Delta_Temp_vt += 0.2;
                    }

                    // Pem_conv
                    if (aRT_Data_Emetteur.Typologie_Emetteur_Chaud == E_Typologie_Emetteur_Ch.Pem_personnalise)
                    {
                        aCOMETH_Data_Emetteur.Pem_conv = aRT_Data_Emetteur.Pem_conv_ch;
                    }
                    else
                    {
                        // Example: a typology with integer value 2 reads entry 1, which is 0.7.
                        aCOMETH_Data_Emetteur.Pem_conv = m_Pem_conv_ch[(int)aRT_Data_Emetteur.Typologie_Emetteur_Chaud-1];
                    }
                    
                    // Both ratios are checked before multiplying. Example: 0.9 and 0.95 give a
                    // Rat_em of 0.855.
                    if (aRT_Data_Emetteur.Rat_t_ch == 0 || aRT_Data_Emetteur.Rat_s_ch == 0)
                    {
                        throw new RT_Data_Exception("Le ratio spatial ou temporel d'un émetteur chaud ne peut pas être nul", aRT_Data_Emetteur, "Rat_t_ch ou Rat_s_ch");
                    }
                    aCOMETH_Data_Emetteur.Rat_em = aRT_Data_Emetteur.Rat_t_ch * aRT_Data_Emetteur.Rat_s_ch;

                    aCOMETH_Data_Emetteur.Psd = 0.5;

                    // Only the exact value 1 is rejected. Any other Per_dos is copied unchanged.
                    if (aRT_Data_Emetteur.Per_dos == 1)
                        throw new RT_Data_Exception("Les pertes au dos ne peuvent pas être égales à 1", aRT_Data_Emetteur, "Per_dos");
                    aCOMETH_Data_Emetteur.Per_dos = aRT_Data_Emetteur.Per_dos;

                    break;
                default:
                    // An unsupported mode throws NotSupportedException here, whereas the cooling
                    // converter throws RT_Data_Exception.
                    throw new NotSupportedException("Mode de calcul non supporté");
            }

            return aCOMETH_Data_Emetteur;

        }
     
        /// <summary>
        /// Same flow as the heating converter, with three differences: it has no stove or insert
        /// branch, the temperature adjustments are negative, and the sensitivity study only
        /// triggers on the cooling study type.
        /// </summary>
        internal static COMETH.COMETH_Data_Emetteur_Froid Convert_Data_Emetteur_Froid(RT_Data_Emetteur aRT_Data_Emetteur, E_Mode_de_calcul aMode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Init_Prepro();
            COMETH.COMETH_Data_Emetteur_Froid aCOMETH_Data_Emetteur = new COMETH.COMETH_Data_Emetteur_Froid();
            aCOMETH_Data_Emetteur.Cem = 1;
            switch (aMode_de_calcul)
            {
                case E_Mode_de_calcul.Th_B:
                case E_Mode_de_calcul.Th_EB:
                case E_Mode_de_calcul.Tic_ref:
                    aCOMETH_Data_Emetteur.Cem = 1;
                    aCOMETH_Data_Emetteur.Delta_Temp_vs = 0;
                    aCOMETH_Data_Emetteur.Delta_Temp_vt = 0;
                    aCOMETH_Data_Emetteur.Pem_conv = 0.5;
                    aCOMETH_Data_Emetteur.Per_dos = 0;
                    aCOMETH_Data_Emetteur.Rat_em = 1;
                    aCOMETH_Data_Emetteur.Psd = 0.5;
                    break;
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                    aCOMETH_Data_Emetteur.Index = aRT_Data_Emetteur.Index;

                    // Delta_Temp_vs_fr
                    if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Froid == E_Classe_Spatiale_Fr.Valeur_Certifiee)
                    {
                        aCOMETH_Data_Emetteur.Delta_Temp_vs = aRT_Data_Emetteur.Delta_Temp_vs_fr;
                    }
                    else
                    {
                        // Every non-certified class goes to the table. Example: class 1 with
                        // ceiling value 3 gives 1.2. Only class values 1 to 3 fit the rows.
                        aCOMETH_Data_Emetteur.Delta_Temp_vs = m_Delta_Theta_vs_fr[(int)aRT_Data_Emetteur.Classe_Variation_Spatiale_Froid-1][(int)aRT_Data_Emetteur.Carac_Haut_Plafond];
                    }

                    // Pem_conv
                    if (aRT_Data_Emetteur.Typologie_Emetteur_Froid == E_Typologie_Emetteur_Fr.Pem_personnalise)
                    {
                        aCOMETH_Data_Emetteur.Pem_conv = aRT_Data_Emetteur.Pem_conv_fr;
                    }
                    else
                    {
                        // le -1 permet de passer de l'indexation des tableaux commençant par 1 (dans RT) à l'indexation 0.
                        aCOMETH_Data_Emetteur.Pem_conv = m_Pem_conv_fr[(int)aRT_Data_Emetteur.Typologie_Emetteur_Froid-1];
                    }

                    // Delta_Temp_vt_fr
                    switch (aRT_Data_Emetteur.Statut_Variation_Temporelle_Froid)
                    {
                        case E_Statut_Variation_Temporelle_Froid.Valeur_Certifiee:
                            aCOMETH_Data_Emetteur.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_fr;
                            break;
                        case E_Statut_Variation_Temporelle_Froid.Valeur_Justifiee:
                            // Subtracting moves the justified value further below zero, mirroring
                            // the heating +0.5. Example: -1.5 becomes -2.0.
                            aCOMETH_Data_Emetteur.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_fr - 0.5;
                            break;
                        case E_Statut_Variation_Temporelle_Froid.Valeur_Par_Defaut:
                            // Defaults are the heating ones with the sign reversed: -2 without
                            // complete stop of emission, -1.8 with it.
                            switch (aRT_Data_Emetteur.Couple_Regulateur_Emetteur_Froid)
                            {
                                case E_Couple_Regulateur_Emetteur.Ne_Permet_pas_arret_total_emission:
                                    aCOMETH_Data_Emetteur.Delta_Temp_vt = -2;
                                    break;
                                case E_Couple_Regulateur_Emetteur.Permet_arret_total_emission:
                                    aCOMETH_Data_Emetteur.Delta_Temp_vt = -1.8;
                                    break;
                                default:
                                    throw new RT_Data_Exception("La valeur du champ Couple_Regulateur_Emetteur_Froid est incorrecte.", aRT_Data_Emetteur, "Couple_Regulateur_Emetteur_Froid");
                            }
                            break;
                        default:
                            throw new RT_Data_Exception("La valeur du champ Statut_Variation_Temporelle_Froid est incorrecte.", aRT_Data_Emetteur, "Statut_Variation_Temporelle_Froid");
                    }

                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Froid)
                    {
                        // Like the heating shift but downward. Example: -2 becomes -2.2.
                        aCOMETH_Data_Emetteur.Delta_Temp_vs -= 0.2;
                        aCOMETH_Data_Emetteur.Delta_Temp_vt -= 0.2;
                    }
                    // Uses the cooling ratios, which are distinct fields from the heating ones.
                    if (aRT_Data_Emetteur.Rat_t_fr == 0 || aRT_Data_Emetteur.Rat_s_fr == 0)
                    {
                        throw new RT_Data_Exception("Le ratio spatial ou temporel d'un émetteur froid ne peut pas être nul", aRT_Data_Emetteur, "Rat_t_fr ou Rat_s_fr");
                    }
                    aCOMETH_Data_Emetteur.Rat_em = aRT_Data_Emetteur.Rat_t_fr * aRT_Data_Emetteur.Rat_s_fr;
                    aCOMETH_Data_Emetteur.Psd = 0.5;

                    if (aRT_Data_Emetteur.Per_dos == 1)
                        throw new RT_Data_Exception("Les pertes au dos ne peuvent pas être égales à 1", aRT_Data_Emetteur, "Per_dos");
                    aCOMETH_Data_Emetteur.Per_dos = aRT_Data_Emetteur.Per_dos;
                    break;
                default:
                    // Any other calculation mode throws RT_Data_Exception.
                    throw new RT_Data_Exception("Cas à implémenter");
            }

            return aCOMETH_Data_Emetteur;
        }


    }
}
