/*
 * Translates an RT emitter description into COMETH heating and cooling emitter parameters
 * according to the calculation mode. Both conversion methods first rebuild the lookup tables with
 * Init_Prepro. For modes B, E_Ete, E_CE1 and D they write fixed neutral values. For modes C,
 * E_Hiver and D_CE1 they derive the spatial and temporal temperature deviations, convective share,
 * emission ratio and back losses from the input, applying any sensitivity-study shift after the
 * deviations are chosen. Heating uses positive deviations and cooling the mirrored negative ones,
 * and any other mode throws.
 */
using System;
using RT2012.Entree.Emi;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT
{
    internal class Prepro_Emetteur_Service   
    {
        /// <summary>
        /// Heating spatial-deviation table with five rows and four columns. The row is the spatial
        /// class's integer value minus one and the column is the ceiling-height characteristic.
        /// Being public, it shows whatever the latest Init_Prepro built.
        /// </summary>
        public double[][] m_Delta_Theta_vs_ch;
        /// <summary>
        /// Cooling counterpart with three rows, indexed the same way.
        /// </summary>
        private double[][] m_Delta_Theta_vs_fr;
        /// <summary>
        /// Convective shares, indexed by the emitter typology's integer value minus one, so that
        /// value must lie in 1 to 5.
        /// </summary>
        private double[] m_Pem_conv_ch;
        private double[] m_Pem_conv_fr;
        private double[] m_Delta_Theta_vt_ch;
        private double[] m_Delta_Theta_vt_fr;

        /// <summary>
        /// Called at the start of each conversion, so the tables are rebuilt on every call and
        /// never depend on an earlier one.
        /// </summary>
        private void Init_Prepro()
        {
            //Tableau à 2 entrées xxx[classe_spatial][charac_delta][valeur]
            m_Delta_Theta_vs_ch = new double[5][];
            m_Delta_Theta_vs_ch[0] = new double[4] { 0, 0, 0, 0 };
            m_Delta_Theta_vs_ch[1] = new double[4] { 0, 0, .5, 1 };
            m_Delta_Theta_vs_ch[2] = new double[4] { 0, .6, 1.7, 2.8};
            m_Delta_Theta_vs_ch[3] = new double[4] { .2, .8, 1.2, 1.6 };
            m_Delta_Theta_vs_ch[4] = new double[4] { .4, 1.2, 2.0, 2.8 };

            m_Delta_Theta_vs_fr = new double[3][];
            m_Delta_Theta_vs_fr[0] = new double[4] { 0, .4, .8, 1.2 };
            m_Delta_Theta_vs_fr[1] = new double[4] { 0, .2, .4, .6 };
            m_Delta_Theta_vs_fr[2] = new double[4] { 0, 0, 0, 0 };

            m_Pem_conv_ch = new double[5] { .95, .7, .5, .35, .2 };
            m_Pem_conv_fr = new double[5] { .95, .8, .5, .35, .2 };

            m_Delta_Theta_vt_ch = new double[2] { 2.0, 1.8 };

            m_Delta_Theta_vt_fr = new double[2] { -2.0, -1.8 };
        }

        internal COMETH_Data_Emetteur_Chaud Convert_Data_Emetteur_Chaud(RT_Data_Emetteur aRT_Data_Emetteur,
            E_Mode_de_calcul aMode_de_calcul,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            this.Init_Prepro();

            COMETH_Data_Emetteur_Chaud a_Data_Emetteur_Chaud = new COMETH_Data_Emetteur_Chaud();
            a_Data_Emetteur_Chaud.Cem = 1.0;
            // In these modes the emitter is treated as neutral: no temperature deviations, half
            // convective, no back losses and an emission ratio of 1. Index is not copied in this
            // branch.
            if (aMode_de_calcul == E_Mode_de_calcul.CalculB ||
            aMode_de_calcul == E_Mode_de_calcul.CalculE_Ete ||
            aMode_de_calcul == E_Mode_de_calcul.CalculE_CE1 ||
            aMode_de_calcul == E_Mode_de_calcul.CalculD )
            {
                a_Data_Emetteur_Chaud.Delta_Temp_vs = 0;
                a_Data_Emetteur_Chaud.Delta_Temp_vt = 0;
                a_Data_Emetteur_Chaud.Pem_conv = .5;
                a_Data_Emetteur_Chaud.Per_dos = 0;
                a_Data_Emetteur_Chaud.Psd = .5;
                a_Data_Emetteur_Chaud.Rat_em = 1;
            }
            else if 
                (aMode_de_calcul == E_Mode_de_calcul.CalculC ||
                aMode_de_calcul == E_Mode_de_calcul.CalculE_Hiver ||
                aMode_de_calcul == E_Mode_de_calcul.CalculD_CE1 
                )
            {
                // The spatial deviation is taken as entered, read from the table for ordinary
                // classes, or set for stoves and inserts to 0.9 with one served level and 1.4 with
                // two. Example: a class with integer value 3 and ceiling characteristic 2 reads
                // row 2, column 2, giving 1.7.
                a_Data_Emetteur_Chaud.Index = aRT_Data_Emetteur.Index;

                //classe spatial émetteur
                if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud == E_Classe_Spatiale_Ch.Valeur_a_Saisir)
                    a_Data_Emetteur_Chaud.Delta_Temp_vs = aRT_Data_Emetteur.Delta_Temp_vs_ch;
                else if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud != E_Classe_Spatiale_Ch.Valeur_Par_defaut_Poele_Ou_Insert)
                    a_Data_Emetteur_Chaud.Delta_Temp_vs = m_Delta_Theta_vs_ch[(int)aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud - 1][(int)aRT_Data_Emetteur.Carac_Haut_Plafond];
                else if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Chaud == E_Classe_Spatiale_Ch.Valeur_Par_defaut_Poele_Ou_Insert)
                {
                    if (aRT_Data_Emetteur.Nombre_niveaux_desservis == E_Nombre_Niveaux_Desservis.Un_Niveau_Desservi) a_Data_Emetteur_Chaud.Delta_Temp_vs = 0.9;
                    else if (aRT_Data_Emetteur.Nombre_niveaux_desservis == E_Nombre_Niveaux_Desservis.Deux_Niveau_Desservi) a_Data_Emetteur_Chaud.Delta_Temp_vs = 1.4;
                    else throw new InputDataException("La valeur du champ Nombre_niveaux_desservis est incorrecte.", aRT_Data_Emetteur, "Nombre_niveaux_desservis");
                }
                else throw new InputDataException("La valeur du champ Classe_Variation_Spatiale_Chaud est incorrecte.", aRT_Data_Emetteur, "Classe_Variation_Spatiale_Chaud");

                //classe temporelle
                switch (aRT_Data_Emetteur.Statut_Variation_Temporelle_Chaud)
                {
                    // Certified temporal values are used as entered and justified values get a 0.5
                    // penalty. Defaults are 1.8 when the controller can stop emission fully and 2
                    // when it cannot. Stoves and inserts get 2 with a room thermostat and 2.5 with
                    // manual control.
                    case E_Statut_Variation_Temporelle_Chaud.Valeur_Certifiee:
                        a_Data_Emetteur_Chaud.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_ch;
                        break;
                    case E_Statut_Variation_Temporelle_Chaud.Valeur_Justifiee:
                        a_Data_Emetteur_Chaud.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_ch + 0.5;
                        break;
                    case E_Statut_Variation_Temporelle_Chaud.Valeur_Par_Defaut:
                        switch (aRT_Data_Emetteur.Couple_Regulateur_Emetteur_Chaud)
                        {
                            case E_Couple_Regulateur_Emetteur.Ne_Permet_pas_arret_total_emission:
                                a_Data_Emetteur_Chaud.Delta_Temp_vt = 2; break;
                            case E_Couple_Regulateur_Emetteur.Permet_arret_total_emission:
                                a_Data_Emetteur_Chaud.Delta_Temp_vt = 1.8; break;
                            default:
                                throw new InputDataException("La valeur du champ Couple_Regulateur_Emetteur_Chaud est incorrecte.", aRT_Data_Emetteur, "Couple_Regulateur_Emetteur_Chaud");
                        }
                        break;

                    case E_Statut_Variation_Temporelle_Chaud.Valeur_Conventionnelle_Pour_Poele_Et_Insert:
                        switch (aRT_Data_Emetteur.Regulation_Poele_Ou_Insert)
                        {
                            case E_Regulation_Poele_Insert.Avec_Thermostat_Ambiance: a_Data_Emetteur_Chaud.Delta_Temp_vt = 2; break;
                            case E_Regulation_Poele_Insert.Regulation_Manuelle: a_Data_Emetteur_Chaud.Delta_Temp_vt = 2.5; break;
                            default:
                                throw new InputDataException("La valeur du champ Regulation_Poele_Ou_Insert est incorrecte.", aRT_Data_Emetteur, "Regulation_Poele_Ou_Insert");
                        }
                        break;
                    default:
                        throw new InputDataException("La valeur du champ Statut_Variation_Temporelle_Chaud est incorrecte.", aRT_Data_Emetteur, "Statut_Variation_Temporelle_Chaud");
                }

                // modif a etude de sensibilite
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Chaud)
                {
                    // The shift is added after both deviations are chosen, so a justified 1.0
                    // becomes 1.5 and then 1.7.
                    a_Data_Emetteur_Chaud.Delta_Temp_vs += 0.2;
                    a_Data_Emetteur_Chaud.Delta_Temp_vt += .2;
                }
                //classe fonctionnement émetteur
                if (aRT_Data_Emetteur.Typologie_Emetteur_Chaud == E_Typologie_Emetteur_Ch.Pem_personnalise)
                    a_Data_Emetteur_Chaud.Pem_conv = aRT_Data_Emetteur.Pem_conv_ch;
                else
                {
                    // Sans_objet is rejected before the lookup, which subtracts one from the
                    // typology value to index m_Pem_conv_ch.
                    if (aRT_Data_Emetteur.Typologie_Emetteur_Chaud == E_Typologie_Emetteur_Ch.Sans_objet)
                        throw new InputDataException("La typologie d'un émetteur en chauffage n'a pas été définie",
                        aRT_Data_Emetteur, "Typologie_Emetteur_Chaud");
                    a_Data_Emetteur_Chaud.Pem_conv = m_Pem_conv_ch[(int)aRT_Data_Emetteur.Typologie_Emetteur_Chaud - 1];
                }

                // A zero ratio on either side is refused. Otherwise the emission ratio is their
                // product, so 0.9 and 0.95 give 0.855.
                if (aRT_Data_Emetteur.Rat_t_ch == 0 || aRT_Data_Emetteur.Rat_s_ch == 0)
                    throw new InputDataException("Le ratio spatial ou temporel d'un émetteur chaud ne peut pas être nul", aRT_Data_Emetteur, "Rat_t_ch ou Rat_s_ch");
                a_Data_Emetteur_Chaud.Rat_em = aRT_Data_Emetteur.Rat_t_ch * aRT_Data_Emetteur.Rat_s_ch;

                a_Data_Emetteur_Chaud.Psd = 0.5;

                // Only a back-loss value of exactly 1 is refused, and any other value is copied as
                // entered.
                if (aRT_Data_Emetteur.Per_dos == 1)
                    throw new InputDataException("Les pertes au dos ne peuvent pas être égales à 1", aRT_Data_Emetteur, "Per_dos");
                a_Data_Emetteur_Chaud.Per_dos = aRT_Data_Emetteur.Per_dos;
            }
            else
                throw new NotSupportedException("Mode de calcul non supporté");

            return a_Data_Emetteur_Chaud;
        }

        internal COMETH_Data_Emetteur_Froid Convert_Data_Emetteur_Froid(RT_Data_Emetteur aRT_Data_Emetteur,
            E_Mode_de_calcul aMode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            this.Init_Prepro(); // prepare arrays of values
            COMETH_Data_Emetteur_Froid a_Data_Emetteur_Froid = new COMETH_Data_Emetteur_Froid();
            a_Data_Emetteur_Froid.Cem = 1.0;
            // Same neutral values as the heating method for these modes.
            if (aMode_de_calcul == E_Mode_de_calcul.CalculB ||
             aMode_de_calcul == E_Mode_de_calcul.CalculE_Ete ||
             aMode_de_calcul == E_Mode_de_calcul.CalculE_CE1 ||
             aMode_de_calcul == E_Mode_de_calcul.CalculD)
            {
                a_Data_Emetteur_Froid.Cem = 1.0;
                a_Data_Emetteur_Froid.Delta_Temp_vs = 0;
                a_Data_Emetteur_Froid.Delta_Temp_vt = 0;
                a_Data_Emetteur_Froid.Pem_conv = .5;
                a_Data_Emetteur_Froid.Per_dos = 0;
                a_Data_Emetteur_Froid.Rat_em = 1;
                a_Data_Emetteur_Froid.Psd = .5;
            }
            else if
                (aMode_de_calcul == E_Mode_de_calcul.CalculC ||
                aMode_de_calcul == E_Mode_de_calcul.CalculE_Hiver ||
                aMode_de_calcul == E_Mode_de_calcul.CalculD_CE1
                )
            {
                // Cooling has no stove case, so any class other than an entered value goes to the
                // three-row table and its integer value must lie in 1 to 3. Example: value 1 with
                // ceiling characteristic 3 gives 1.2.
                a_Data_Emetteur_Froid.Index = aRT_Data_Emetteur.Index;
                //classe spatiale emetteur
                if (aRT_Data_Emetteur.Classe_Variation_Spatiale_Froid == E_Classe_Spatiale_Fr.Valeur_a_Saisir)
                    a_Data_Emetteur_Froid.Delta_Temp_vs = aRT_Data_Emetteur.Delta_Temp_vs_fr;
                else a_Data_Emetteur_Froid.Delta_Temp_vs = m_Delta_Theta_vs_fr[(int)aRT_Data_Emetteur.Classe_Variation_Spatiale_Froid - 1][(int)aRT_Data_Emetteur.Carac_Haut_Plafond];

                //classe fonctionnement emetteur Rat_em
                if (aRT_Data_Emetteur.Typologie_Emetteur_Froid == E_Typologie_Emetteur_Fr.Pem_personnalise)
                    a_Data_Emetteur_Froid.Pem_conv = aRT_Data_Emetteur.Pem_conv_fr;
                else
                {
                    // The convective share follows the heating rule but reads m_Pem_conv_fr, whose
                    // second entry is 0.8 instead of 0.7.
                    if (aRT_Data_Emetteur.Typologie_Emetteur_Froid == E_Typologie_Emetteur_Fr.Sans_objet)
                        throw new InputDataException("La typologie d'un émetteur en refroidissement n'a pas été définie",
                        aRT_Data_Emetteur, "Typologie_Emetteur_Froid");

                    a_Data_Emetteur_Froid.Pem_conv = m_Pem_conv_fr[(int)aRT_Data_Emetteur.Typologie_Emetteur_Froid - 1];
                }

                //classe temporelle émetteur
                switch (aRT_Data_Emetteur.Statut_Variation_Temporelle_Froid)
                {
                    // Cooling deviations are negative. Justified values move 0.5 further down, and
                    // defaults are -1.8 when the controller can stop emission fully and -2 when it
                    // cannot. Example: a justified -1.5 becomes -2.0.
                    case E_Statut_Variation_Temporelle_Froid.Valeur_Certifiee:
                        a_Data_Emetteur_Froid.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_fr;
                        break;
                    case E_Statut_Variation_Temporelle_Froid.Valeur_Justifiee:
                        a_Data_Emetteur_Froid.Delta_Temp_vt = aRT_Data_Emetteur.Delta_Temp_vt_fr - 0.5; //inversion signe car inversion classe;
                        break;
                    case E_Statut_Variation_Temporelle_Froid.Valeur_Par_Defaut:
                        switch (aRT_Data_Emetteur.Couple_Regulateur_Emetteur_Froid)
                        {
                            case E_Couple_Regulateur_Emetteur.Ne_Permet_pas_arret_total_emission:
                                a_Data_Emetteur_Froid.Delta_Temp_vt = -2; break;
                            case E_Couple_Regulateur_Emetteur.Permet_arret_total_emission:
                                a_Data_Emetteur_Froid.Delta_Temp_vt = -1.8; break;
                            default:
                                throw new InputDataException("La valeur du champ Couple_Regulateur_Emetteur_Froid est incorrecte.", aRT_Data_Emetteur, "Couple_Regulateur_Emetteur_Froid");
                        }

                        break;
                    default:
                        throw new InputDataException("La valeur du champ Statut_Variation_Temporelle_Froid est incorrecte.", aRT_Data_Emetteur, "Statut_Variation_Temporelle_Froid");
                }
                // The cooling sensitivity shift subtracts 0.2, so the -2.0 above would become
                // -2.2.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Froid)
                {
                    a_Data_Emetteur_Froid.Delta_Temp_vs -= 0.2;
                    a_Data_Emetteur_Froid.Delta_Temp_vt -= .2;
                }

                // Same non-zero rule and product as for heating, using the cooling ratios.
                if (aRT_Data_Emetteur.Rat_t_fr == 0 || aRT_Data_Emetteur.Rat_s_fr == 0)
                    throw new InputDataException("Le ratio spatial ou temporel d'un émetteur froid ne peut pas être nul", aRT_Data_Emetteur, "Rat_t_fr ou Rat_s_fr");
                a_Data_Emetteur_Froid.Rat_em = aRT_Data_Emetteur.Rat_t_fr * aRT_Data_Emetteur.Rat_s_fr;

                a_Data_Emetteur_Froid.Psd = 0.5;

                // Back losses come from the same Per_dos field that the heating method reads.
                if (aRT_Data_Emetteur.Per_dos == 1)
                    throw new InputDataException("Les pertes au dos ne peuvent pas être égales à 1", aRT_Data_Emetteur, "Per_dos");

                a_Data_Emetteur_Froid.Per_dos = aRT_Data_Emetteur.Per_dos;
            }
            else
                throw new InputDataException("Cas à implémenter");

            return a_Data_Emetteur_Froid;
        }
    }
}
