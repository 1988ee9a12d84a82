// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_Matrice.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Moteur.Gen.Generateur;

namespace COMETH
{
    // cas des pac eco
    // génération matricielle des caractéristiques de fonctionnement et calculs associés
    public class COMETH_Generateur_Matrice : COMETH_Generateur_Thermodynamique_MonoPoste, IMoteur_Service_Chauffage, IMoteur_Service_Refroidissement, IMoteur_Service_ECS
    {
        // _____________________________________________________________________________________________________________
        // _____________________________________________________________________________________________________________

        protected double m_Pn_Gen;

        // variables de la matrice
        private int m_Nb_Theta_Aval;

        private double[,] m_ValMat_Pfou;        // puissance_fournie
        private double[,] m_ValMat_Pabs;        // puissance_absorbee
        private double[,] m_ValMat_Rendement;   // rendement
        private double[,] m_ValMat_PthrecAmont; // puissance_thermodynamique_recuperee_en_amont
        private double[,] m_ValMat_PthrecAmb;   // puissance_thermodynamique_recuperee_dans_lambiance
        private double[,] m_ValMat_Paux;        // puissance_electrique_auxiliaire
        private double[,] m_ValMat_PelecFou;    // puissance_electrique_fournie
        private double[,] m_ValMat_PthrecMot;   // puissance_thermodynamique_recuperee_moteur

        /// <summary>
        /// Used as a multiplier on auxiliary power in consumption and in m_Phi_vc.
        /// </summary>
        private double m_Id_com_pertes_caux;         // indicateur de comptabilisation des pertes des auxiliaires

        E_Generateur m_Type_Generateur;

        // variables de travail
        private int m_Il11;
        private int m_Il21;
        private int m_Il12;
        private int m_Il22; 
        
        // _____________________________________________________________

        private int m_Ipfou1;
        private int m_Ipfou2;

        private double m_Pfou1;
        private double m_Pfou2;
        private double m_CTAp;

        private double m_Pcons1;
        private double m_Pcons2;

        private double m_Eta_eff_1;
        private double m_Eta_eff_2;

        private double m_Phi_threcact;
        private double m_Phi_threc1;
        private double m_Phi_threc2;

        private double m_Paux1;

        private double m_Pprelec1;
        private double m_Pprelec2;
        private double m_Qprelecact;

        private double m_Paux2;
        private double m_Wauxact;

        // _____________________________________________________________

        private double m_Qreqact;

        // pour la matrice
        private double[,] m_Val_Mat;
        private int m_Nb_Theta_Amont;

        // rajout suite à la compta par poste
        private E_Mode_Fonctionnement_Matrice m_Id_a_fonctionne;
        private E_Mode_Fonctionnement_Matrice m_Id_a_fonctionne_h_1;

        private double m_Rat_Fonct_ECS_h_1;
        private double m_Qfouact;
        protected double m_Qp0_prev;
        // _____________________________________________________________________________________________________________

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;  // WC6

        // _____________________________________________________________________________________________________________

        /*
         * Constructeur de base
         */
        public COMETH_Generateur_Matrice(COMETH_Data_Generateur_Generique_Matrice aGenerateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr) : base(aGenerateur, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Fr = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();
            //--------

            // la matrice
            m_Val_Mat = new double[8, 44];

            // copie de l'objet passé en paramètre
            Copy(aGenerateur);

            // repérage nombre des températures amont
            if (m_Nb_Theta_Amont_Lu == 0)
            {
                // With zero or one upstream value, m_Nb_Theta_Amont is 1 and both upstream indices
                // point to row 1. Whatever coefficient results (0.5/1 = 0.5 with no value), both
                // corners are the same row, so the result equals that row.
                m_Nb_Theta_Amont = 1;
                Reperage_Lignes_Theta_Amont = Calcul_Theta_Amont_0_source_amont;
            }
            else if (m_Nb_Theta_Amont_Lu == 1)
            {
                m_Nb_Theta_Amont = 1;
                Reperage_Lignes_Theta_Amont = Calcul_Theta_Amont_1_source_amont;
            }
            else
            {
                m_Nb_Theta_Amont = m_Nb_Theta_Amont_Lu;
                Reperage_Lignes_Theta_Amont = Calcul_Theta_Amont_2_et_plus_sources_amonts;
            }

            // repérage nombre des températures aval
            if (m_Nb_Theta_Aval == 1)
            {
                // With a single downstream value both indices are row 1 and the downstream
                // temperature is ignored. Theta_Av_2 sits 0.1 above so the coefficient never
                // divides by zero. Its value does not matter, since both corners are the same row.
                Reperage_Lignes_Theta_Aval = Calcul_Theta_Aval_1_source_aval;
            }
            else
            {
                Reperage_Lignes_Theta_Aval = Calcul_Theta_Aval_2_et_plus_sources_aval;
            }

            // Type codes 100 to 499 and gas cogeneration take the combustion stop rules and keep
            // m_Qp0_prev updated. All other types use the table stop values, and this class never
            // updates their m_Qp0_prev. The test reads aGenerateur.Id_type.
            if ((100 <= (int)aGenerateur.Id_type && (int)aGenerateur.Id_type <= 499) || aGenerateur.Id_type == E_Generateur.Systeme_cogeneration_gaz)
            {
                Calcul_Caracteristiques_Fonctionnement_Chauffage_En_Arret = Calcul_Caracteristiques_Fonctionnement_Chauffage_En_Arret_Generateur_Combustion;
                Calcul_Caracteristiques_Fonctionnement_ECS_En_Arret = Calcul_Caracteristiques_Fonctionnement_ECS_En_Arret_Generateur_Combustion;

                Calcul_Qp0_Prev = Calcul_Qp0_Prev_Combustion;
            }

            else
            {
                Calcul_Caracteristiques_Fonctionnement_Chauffage_En_Arret = Calcul_Caracteristiques_Fonctionnement_Chauffage_En_Arret_Generateur_Autre_Que_Combustion;
                Calcul_Caracteristiques_Fonctionnement_ECS_En_Arret = Calcul_Caracteristiques_Fonctionnement_ECS_En_Arret_Generateur_Autre_Que_Combustion;

                Calcul_Qp0_Prev = Calcul_Qp0_Prev_Autre_Que_Combustion;
            }
        }

        //  _____________________________________________________________________________________________________________

        public double Pn_Gen_Ch
        {
            get
            {
                return m_Pn_Gen;        // W
            }
        }

        public double Pn_Gen_Fr
        {
            get
            {
                return m_Pn_Gen;        // W
            }
        }

        public double Pn_Gen_Ecs
        {
            get
            {
                return m_Pn_Gen;        // W
            }
        }

        /// <summary>
        /// The downstream search delegate is chosen once in the constructor from this count, so
        /// setting it later does not switch between single-value and multi-value search.
        /// </summary>
        public int Nb_Temp_Aval
        {
            get
            {
                return m_Nb_Theta_Aval;
            }
            set
            {
                m_Nb_Theta_Aval = value;
            }
        }

        public double[] Val_Temp_Aval
        {
            get
            {
                return m_Val_Theta_Aval;
            }
            set
            {
                m_Val_Theta_Aval = value;
            }
        }


        public double[,] ValMat_Pfou
        {
            get
            {
                return m_ValMat_Pfou;
            }

            set
            {
                m_ValMat_Pfou = value;
            }
        }

        public double[,] ValMat_Pabs
        {
            get
            {
                return m_ValMat_Pabs;
            }

            set
            {
                m_ValMat_Pabs = value;
            }
        }

        public double[,] ValMat_Rendement
        {
            get
            {
                return m_ValMat_Rendement;
            }

            set
            {
                m_ValMat_Rendement = value;
            }
        }

        public double[,] ValMat_Pthrecamont
        {
            get
            {
                return m_ValMat_PthrecAmont;
            }

            set
            {
                m_ValMat_PthrecAmont = value;
            }
        }

        public double[,] ValMat_Pthrecamb
        {
            get
            {
                return m_ValMat_PthrecAmb;
            }

            set
            {
                m_ValMat_PthrecAmb = value;
            }
        }

        public double[,] ValMat_Paux
        {
            get
            {
                return m_ValMat_Paux;
            }

            set
            {
                m_ValMat_Paux = value;
            }
        }

        public double[,] ValMat_Pelecfou
        {
            get
            {
                return m_ValMat_PelecFou;
            }

            set
            {
                m_ValMat_PelecFou = value;
            }
        }

        public double[,] ValMat_Pthrecmot
        {
            get
            {
                return m_ValMat_PthrecMot;
            }

            set
            {
                m_ValMat_PthrecMot = value;
            }
        }

        public E_Generateur Type_Generateur
        {
            get
            {
                return m_Type_Generateur;
            }

            set
            {
                m_Type_Generateur = value;
            }
        }
        //___________________________________________________________________________________________________


        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }


        public double Pauxact
        {
            get { return m_Wauxact; }
        }

        public double Id_com_pertes_caux    // à utiliser dans la comptabilité des postes
        {
            get { return m_Id_com_pertes_caux; }
        }

        //___________________________________________________________________________________________________

        /// <summary>
        /// Pour exclusivement gérer les ECS saisonnier, le générateur ECS saisonnier d'été doit demandé un service ECS au générateur saisonnier d'hiver
        /// </summary>
        public int IdGnr_ecs_saisonnier { get; set; } // indice du generateur Ecs principal ou secondaire


        //  <PARAMETRES GENERATEUR GENERIQUE MATRICE>
        private void Copy(COMETH_Data_Generateur_Generique_Matrice aGenerateur)
        {
            m_Id_Fl_Aval = aGenerateur.Id_Fl_Aval;
            m_Nb_Theta_Aval = aGenerateur.Nb_Temp_Aval;
            m_Val_Theta_Aval = aGenerateur.Val_Temp_Aval;
            // Arrays are assigned by reference, so these tables are shared with aGenerateur rather
            // than copied.
            m_ValMat_Pabs = aGenerateur.ValMat_Pabs;
            m_ValMat_Paux = aGenerateur.ValMat_Paux;
            m_ValMat_PelecFou = aGenerateur.ValMat_Pelecfou;
            m_ValMat_Pfou = aGenerateur.ValMat_Pfou;
            m_ValMat_PthrecAmb = aGenerateur.ValMat_Pthrecamb;
            m_ValMat_PthrecAmont = aGenerateur.ValMat_Pthrecamont;
            m_ValMat_PthrecMot = aGenerateur.ValMat_Pthrecmot;
            m_ValMat_Rendement = aGenerateur.ValMat_Rendement;
            m_Id_com_pertes_caux = aGenerateur.Id_com_pertes_caux;
            m_Pn_Gen = aGenerateur.Pn_Gen;

        }
        //---------------------------------------------------------------


        // Gestionnaire d'événement de changement d'heure
        protected override void COMETH_Generateur_OnNewHour(object sender, EventArgs e)
        {
            // actualiser la valeur du taux de charge de l'ECS à h-1 (été)
            m_Rat_Fonct_ECS_h_1 = m_Rat_Fonct_ECS;
            // Adds the recovered power of the hour's last call to m_Pthrecact, ahead of the base
            // handler. Init_Variables clears m_Phi_threcact at every call, so earlier calls in the
            // hour are not included.
            m_Pthrecact += m_Phi_threcact;
            base.COMETH_Generateur_OnNewHour(sender, e);
        }



        // 
        // ___________________________________________________________________________________________________________
        // recherche des lignes du tableau du générateur  <début>
        // ___________________________________________________________________________________________________________


        // 0 : source amont : non

        private void Calcul_Theta_Amont_0_source_amont()
        {
            m_Nb_Theta_Amont = 1; m_I_Theta_Am_1 = 1; m_I_Theta_Am_2 = 1;

            // dim # OK
            m_Theta_Am_1 = 0;
            m_Theta_Am_2 = m_Theta_Am_1 + 1;
            m_Theta_amont = 0.5;
        }

        // 1 : sources amont (#) : oui; une seule valeur
        private void Calcul_Theta_Amont_1_source_amont()
        {
            m_Nb_Theta_Amont = 1; m_I_Theta_Am_1 = 1; m_I_Theta_Am_2 = 1;

            // dim # OK
            m_Theta_Am_1 = m_Val_Theta_Amont[0];
            m_Theta_Am_2 = m_Theta_Am_1 + 1;
            m_Theta_amont = 0.5;
        }

        // 2 : sources amont (#) : oui; plusieurs valeurs
        private void Calcul_Theta_Amont_2_et_plus_sources_amonts()
        {
            int I = 0; m_Nb_Theta_Amont = m_Nb_Theta_Amont_Lu;

            // Below the first upstream value, both indices point to row 1 and Theta_Am_1 is the
            // temperature itself, so the coefficient is 0 and the first row is used without
            // extrapolation. Above the last value the mirror case gives coefficient 1 on the last
            // row. The strict comparisons keep both denominators non-zero.
            if (m_Theta_amont < m_Val_Theta_Amont[0])
            {
                m_I_Theta_Am_1 = 1; m_I_Theta_Am_2 = 1;

                m_Theta_Am_1 = m_Theta_amont;
                m_Theta_Am_2 = m_Val_Theta_Amont[0];
            }
            else if (m_Theta_amont > m_Val_Theta_Amont[m_Nb_Theta_Amont - 1])
            {
                m_I_Theta_Am_1 = m_Nb_Theta_Amont; m_I_Theta_Am_2 = m_Nb_Theta_Amont;

                m_Theta_Am_1 = m_Val_Theta_Amont[m_Nb_Theta_Amont - 1];
                m_Theta_Am_2 = m_Theta_amont;
            }
            else
            {
                // The loop uses 1-based indices and needs m_Val_Theta_Amont strictly ascending. It
                // takes the first value not below the temperature, and equal neighbours could make
                // the coefficient divide by zero. A temperature equal to the first value lands on
                // rows 1 and 2 with coefficient 0.
                for (I = 2; I <= m_Nb_Theta_Amont; I++)
                {
                    if (m_Theta_amont <= m_Val_Theta_Amont[I - 1])
                    {
                        m_I_Theta_Am_1 = I - 1;
                        m_I_Theta_Am_2 = I;

                        m_Theta_Am_1 = m_Val_Theta_Amont[m_I_Theta_Am_1 - 1];
                        m_Theta_Am_2 = m_Val_Theta_Amont[m_I_Theta_Am_2 - 1];
                        break;
                    }
                }
            }
        }

        // _______________________________________________________________________
        // 0 : sources aval : non
        // 1 : sources aval (#) : oui; une seule valeur

        private void Calcul_Theta_Aval_1_source_aval(double aTheta_aval)
        {
            m_I_Theta_Av_1 = 1; m_I_Theta_Av_2 = 1;

            // dim # OK
            m_Theta_Av_1 = m_Val_Theta_Aval[0];
            m_Theta_Av_2 = m_Theta_Av_1 + 0.1;
        }

        // 2 : sources aval (#) : oui; plusieurs valeurs
        private void Calcul_Theta_Aval_2_et_plus_sources_aval(double aTheta_aval)
        {
            int I = 0;

            if (aTheta_aval < m_Val_Theta_Aval[0])
            {
                m_I_Theta_Av_1 = 1; m_I_Theta_Av_2 = 1;

                m_Theta_Av_1 = aTheta_aval;
                m_Theta_Av_2 = m_Val_Theta_Aval[0];
            }
            else if (aTheta_aval > m_Val_Theta_Aval[m_Nb_Theta_Aval - 1])
            {
                m_I_Theta_Av_1 = m_Nb_Theta_Aval; m_I_Theta_Av_2 = m_Nb_Theta_Aval;

                m_Theta_Av_1 = m_Val_Theta_Aval[m_Nb_Theta_Aval - 1];
                m_Theta_Av_2 = aTheta_aval;
            }
            else
            {
                // Same search for downstream values. The loop index counts 0-based array positions
                // while the stored indices are 1-based. Values must be strictly ascending.
                for (I = 1; I < m_Nb_Theta_Aval; I++)
                {
                    if (aTheta_aval <= m_Val_Theta_Aval[I])
                    {
                        m_I_Theta_Av_1 = I;
                        m_I_Theta_Av_2 = I + 1;

                        m_Theta_Av_1 = m_Val_Theta_Aval[m_I_Theta_Av_1 - 1];
                        m_Theta_Av_2 = m_Val_Theta_Aval[m_I_Theta_Av_2 - 1];

                        break;
                    }
                }
            }
        }

        // ___________________________________________________________________________________________________________
        // recherche des lignes du tableau du générateur  <fin>
        // ___________________________________________________________________________________________________________



        // calcul des coefficients d'interpolation
        protected override void Calcul_Coefficients_interpolation(double aTheta_aval)
        {
            m_CTheta_Am = (m_Theta_amont - m_Theta_Am_1) / (m_Theta_Am_2 - m_Theta_Am_1);
            m_CTheta_Av = (aTheta_aval - m_Theta_Av_1) / (m_Theta_Av_2 - m_Theta_Av_1);
        }


        // Génération matricielle selon les températures en amont et en aval
        private void Calcul_Carac_Fonct_Temp_Amont_Aval()
        {
            // Tables use upstream temperature as the outer index: row = (upstream index −
            // 1)·Nb_Theta_Aval + (downstream index − 1), with both indices 1-based. Example: with
            // 3 downstream values, upstream index 2 and downstream index 3 give row 5. Each ValMat
            // table therefore needs Nb_Theta_Amont·Nb_Theta_Aval rows and 44 columns.
            m_Il11 = (m_I_Theta_Am_1 - 1) * m_Nb_Theta_Aval + m_I_Theta_Av_1 - 1;
            m_Il21 = (m_I_Theta_Am_2 - 1) * m_Nb_Theta_Aval + m_I_Theta_Av_1 - 1;
            m_Il12 = (m_I_Theta_Am_1 - 1) * m_Nb_Theta_Aval + m_I_Theta_Av_2 - 1;
            m_Il22 = (m_I_Theta_Am_2 - 1) * m_Nb_Theta_Aval + m_I_Theta_Av_2 - 1;


            // The second argument is the m_Val_Mat row that later code reads by number: 0
            // delivered power, 1 absorbed power, 2 efficiency, 4 ambient recovered power, 5
            // auxiliary power, 6 supplied electric power. Reordering these calls changes every
            // reader.
            Generation_Matrice_Huit_Lignes(m_ValMat_Pfou, 0);
            Generation_Matrice_Huit_Lignes(m_ValMat_Pabs, 1);
            Generation_Matrice_Huit_Lignes(m_ValMat_Rendement, 2);
            Generation_Matrice_Huit_Lignes(m_ValMat_PthrecAmont, 3);
            Generation_Matrice_Huit_Lignes(m_ValMat_PthrecAmb, 4);
            Generation_Matrice_Huit_Lignes(m_ValMat_Paux, 5);
            Generation_Matrice_Huit_Lignes(m_ValMat_PelecFou, 6);
            Generation_Matrice_Huit_Lignes(m_ValMat_PthrecMot, 7);
        }


        private void Generation_Matrice_Huit_Lignes(double[,] aValMat, int aLigne)
        {
            double aVal_il11 = 0;
            double aVal_il12 = 0;
            double aVal_il21 = 0;
            double aVal_il22 = 0;

            for (int I = 0; I < 4; I++)
            {
                aVal_il11 = aValMat[m_Il11, I];
                aVal_il21 = aValMat[m_Il21, I];
                aVal_il12 = aValMat[m_Il12, I];
                aVal_il22 = aValMat[m_Il22, I];

                // Columns 0 to 3 are always bilinearly interpolated, zeros included. The four
                // weights sum to 1; with CTheta_Am 0.25 and CTheta_Av 0.5 they are 0.375, 0.125,
                // 0.375 and 0.125.
                m_Val_Mat[aLigne, I] = (1 - m_CTheta_Am) * (1 - m_CTheta_Av) * aVal_il11 + m_CTheta_Am * (1 - m_CTheta_Av) * aVal_il21 + m_CTheta_Av * (1 - m_CTheta_Am) * aVal_il12 + m_CTheta_Am * m_CTheta_Av * aVal_il22;
            }

            for (int I = 4; I < 44; I++)
            {
                aVal_il11 = aValMat[m_Il11, I];
                aVal_il21 = aValMat[m_Il21, I];
                aVal_il12 = aValMat[m_Il12, I];
                aVal_il22 = aValMat[m_Il22, I];

                // Columns 4 to 43 treat zero as "no data". If any of the four surrounding rows is
                // zero, the result is zero, so the load curve stops where the shortest corner
                // stops. At the first such column the last non-zero value is copied into column 2,
                // which later code uses as the full-load value (Pmax for row 0, the running ECS
                // values for the others). Only the change from non-zero to zero triggers the copy,
                // because later zero columns see a zero neighbour. When column 4 is already zero,
                // column 3 is the value compared.
                if (aVal_il11 * aVal_il21 * aVal_il12 * aVal_il22 == 0)
                {
                    m_Val_Mat[aLigne, I] = 0;

                    if (m_Val_Mat[aLigne, I - 1] != 0)
                    {
                        m_Val_Mat[aLigne, 2] = m_Val_Mat[aLigne, I - 1];
                    }
                }

                else
                {
                    m_Val_Mat[aLigne, I] = (1 - m_CTheta_Am) * (1 - m_CTheta_Av) * aVal_il11 + m_CTheta_Am * (1 - m_CTheta_Av) * aVal_il21 + m_CTheta_Av * (1 - m_CTheta_Am) * aVal_il12 + m_CTheta_Am * m_CTheta_Av * aVal_il22;
                }
            }
        }


        // Calcul de la puissance requise
        private void Cacul_Puissance_Requise(double aQreq)
        {
            // Table values are per unit of Data.Rdim. Calcul_Final_Donnees_Sortie multiplies the
            // results back by Data.Rdim.
            m_Qreqact = aQreq / Data.Rdim;
        }


        // Détermination des puissances de fonctionnement
        private void Reperage_Point_Fonctionnement(double aRat_puiDispo)
        {
            // Calcul de la puissance maximale admissible

            m_Pmax = aRat_puiDispo * m_Val_Mat[0, 2];

            // Only a request of exactly zero marks the generator stopped. Any other value,
            // negative included, goes to the running branch.
            if (m_Qreqact == 0)
            {
                m_Qfouact = 0;
                m_Q_rest = 0;
                m_Taux_Charge = 0;          // wc8 zero pour éviter l'instabilité du calcul

                m_Id_a_fonctionne = E_Mode_Fonctionnement_Matrice.Arret;
            }
            else
            {
                // Delivery is capped at Pmax, and the shortfall comes back as m_Q_rest. Pmax must
                // be non-zero for the ratio below.
                m_Qfouact = Math.Min(m_Qreqact, m_Pmax);
                m_Taux_Charge = m_Qfouact / m_Pmax;  //  wc7 wc7 wc8

                // Picks the pair of load columns around the delivered power. The formula puts x =
                // Qfouact/(aRat_puiDispo·Pn_Gen) at column 3 + 20·x, one column per 5 % of nominal
                // power, so column 23 is nominal. Example: Pn_Gen 10000, aRat 1, Pmax 10000,
                // Qfouact 4300 gives min(22, 11.6), floored to 11, so the points are columns 11
                // and 12. The first term wins only when Qfouact is within 5 % of Pmax, and it
                // keeps the upper column at the column of Pmax. Ipfou2 stays inside the 44 columns
                // only while x is below 2.
                m_Ipfou1 = (int)Math.Floor(Math.Min(20 * m_Pmax / (aRat_puiDispo * m_Pn_Gen) + 2, 20 * (m_Qfouact / (aRat_puiDispo * m_Pn_Gen)) + 3));
                m_Ipfou2 = m_Ipfou1 + 1;

                //WC 208  && WC 207
                m_Pfou1 = aRat_puiDispo * m_Val_Mat[0, m_Ipfou1];
                m_Pfou2 = aRat_puiDispo * m_Val_Mat[0, m_Ipfou2];

                m_Id_a_fonctionne = E_Mode_Fonctionnement_Matrice.Chauffage;
            }
            // Position of Qfouact between the two load points, 0 at Pfou1 and 1 at Pfou2. Example:
            // Pfou1 4000, Pfou2 4500 and Qfouact 4300 give 0.6. In the stopped branch it is
            // computed from points left by an earlier call, but only the running calculations read
            // it, and they are not reached when stopped.
            m_CTAp = (m_Qfouact - m_Pfou1) / (m_Pfou2 - m_Pfou1);

        }

        // Chauffage

        // Caractéristiques de fonctionnement de génrateur lors de l'arrêt - générateur de type combustion / éfficacité frigorifique
        private void Calcul_Caracteristiques_Fonctionnement_Chauffage_En_Arret_Generateur_Combustion(double aRat_puiDispo)
        {
            // A value of 0 takes the primary rules, which leave consumption at the zero set by
            // Init_Variables. The other branch sets consumption equal to recovered heat and reads
            // the previous call's state.
            if (m_Idraccord_Gnr == 0)           // gen pric rec liaisons amont
            {
                if (m_Id_a_fonctionne_h_1 == E_Mode_Fonctionnement_Matrice.Chauffage     // utilisé pour que le cgc reste opérationnel
                    || aRat_puiDispo < 1)                                              // utilisé pour ne pas perdre l'énergie thermo recouvrée en pénalité de rendement partiel à l'arrêt
                {
                    m_Phi_threcact = aRat_puiDispo * Math.Max(m_Val_Mat[4, 3], m_Qp0_prev);
                }
                else
                {
                    m_Phi_threcact = aRat_puiDispo * m_Val_Mat[4, 3];         // récupérée en consommation annulée en cons de chaud et récupérée sur amb en consommation de froid
                }
                m_Qprelecact = m_Val_Mat[6, 3] * aRat_puiDispo;   // le gen n'est pas dimensionné en kW Th donc les services qu'il doit fournir ne le sont pas aussi le gen fonctionne comme un chaudière avec son rendement utile
            }
            else                                // gen Sec rec liaisons amont (qty=0)
            {
                if (m_Id_a_fonctionne_h_1 == E_Mode_Fonctionnement_Matrice.Chauffage        // équilibrage qte de chaleur fournie et chaleur recouvrée (on n'utilise pas Phi_prec à cause des rejets non considérés qui ne sont pas inclus dans Phi_prec)
                    || aRat_puiDispo < 1)                                                     // utilisé pour ne pas perdre l'énergie thermo recouvrée en pénalité de rendement partiel à l'arrêt
                {
                    m_Phi_threcact = aRat_puiDispo * m_Qp0_prev;
                    m_Qconsact = m_Phi_threcact;
                    m_Qprelecact = m_Val_Mat[6, 3] * aRat_puiDispo;

                }
                else if (m_Id_a_fonctionne_h_1 == E_Mode_Fonctionnement_Matrice.ECS)        // équilibrage qte de chaleur fournie et chaleur recouvrée (on n'utilise pas Phi_prec à cause des rejets non considérés qui ne sont pas inclus dans Phi_prec)
                {
                    // After an ECS call, recovered heat is scaled by the ECS running ratio saved
                    // at the hour change instead of aRat_puiDispo.
                    m_Phi_threcact = m_Rat_Fonct_ECS_h_1 * m_Qp0_prev;
                    m_Qconsact = m_Phi_threcact;
                    m_Qprelecact = m_Val_Mat[6, 3] * m_Rat_Fonct_ECS_h_1;
                }
                else
                {
                    m_Qconsact = 0;
                    m_Phi_threcact = 0;
                    m_Qprelecact = 0;
                }
            }
            m_Eta_eff = 0;
            m_Wauxact = m_Val_Mat[5, 3] * aRat_puiDispo;
        }


        /// <summary>
        /// Calcul les caractéristique q_p0_prev pour les générateurs de combustion
        /// </summary>
        private void Calcul_Qp0_Prev_Combustion()
        {
            // Only running steps refresh m_Qp0_prev, so through a run of stopped steps it keeps
            // the recovered power of the last running step. It must run after the per-service
            // calculation, which sets m_Phi_threcact.
            if (m_Id_a_fonctionne != E_Mode_Fonctionnement_Matrice.Arret)             // q_p0_prev c'est la puissance récupérable dans le prochain pas de temps
            {
                m_Qp0_prev = m_Phi_threcact;
            }
        }


        /// <summary>
        /// Calcul les caractéristique q_p0_prev pour les générateurs hors combustion
        /// </summary>
        private void Calcul_Qp0_Prev_Autre_Que_Combustion()
        {
        }


        // Caractéristiques de fonctionnement de génrateur lors de l'arrêt - générateur hors combustion / éfficacité frigorifique
        private void Calcul_Caracteristiques_Fonctionnement_Chauffage_En_Arret_Generateur_Autre_Que_Combustion(double aRat_puiDispo)
        {
            m_Qconsact = m_Val_Mat[1, 3] * aRat_puiDispo;
            m_Eta_eff = 0;
            m_Phi_threcact = m_Val_Mat[4, 3] * aRat_puiDispo;
            m_Wauxact = m_Val_Mat[5, 3] * aRat_puiDispo;
            m_Qprelecact = m_Val_Mat[6, 3] * aRat_puiDispo;
        }

        // Refroidissement

        // Caractéristiques de fonctionnement de génrateur lors de l'arrêt - refroidissement
        private void Calcul_Caracteristiques_Fonctionnement_Refroidissement_En_Arret()
        {
            // Cooling stop values are taken at table scale with no aRat_puiDispo factor.
            m_Qconsact = m_Val_Mat[1, 3];
            m_Eta_eff = 0;
            m_Phi_threcact = m_Val_Mat[4, 3];
            m_Wauxact = m_Val_Mat[5, 3];
            m_Qprelecact = m_Val_Mat[6, 3];
        }


        // calcul des différences des cas de fonctionnement (chauffage, rafraichissement, ecs)
        // en fonction ou à l'arrêt
        // ___________________________________________________________________

        // chauffage
        protected void Calcul_Differencies_Par_Poste_Chauffage(double aRat_puiDispo)
        {
            if (m_Id_a_fonctionne != E_Mode_Fonctionnement_Matrice.Arret)     // Fonctionnement
            {
                Calcul_Chauffage_En_Fonction(aRat_puiDispo);
            }
            else                    // Arrêt
            {
                Calcul_Caracteristiques_Fonctionnement_Chauffage_En_Arret(aRat_puiDispo);
            }
        }

        // rafraichissement
        protected void Calcul_Differencies_Par_Poste_Refroidissement()
        {
            if (m_Id_a_fonctionne != E_Mode_Fonctionnement_Matrice.Arret)     // Fonctionnement
            {
                Calcul_Refroidissement_En_Fonction();
            }
            else                    // Arrêt
            {
                Calcul_Caracteristiques_Fonctionnement_Refroidissement_En_Arret();
            }
        }

        // ECS
        protected void Calcul_Differencies_Par_Poste_ECS()
        {
            if (m_Id_a_fonctionne != E_Mode_Fonctionnement_Matrice.Arret)     // Fonctionnement
            {
                Calcul_ECS_En_Fonction();
            }
            else                    // Arrêt
            {
                Calcul_Caracteristiques_Fonctionnement_ECS_En_Arret();
            }
        }



        // ___________________________________________________________________
        // En fonction


        // chauffage

        private void Calcul_Chauffage_En_Fonction(double aRat_puiDispo)
        {
            // aCTAm and m_CTAp sum to 1, giving linear interpolation between load columns m_Ipfou1
            // and m_Ipfou2 for every row.
            double aCTAm = 1 - m_CTAp;

            m_Pcons1 = m_Val_Mat[1, m_Ipfou1];
            m_Pcons2 = m_Val_Mat[1, m_Ipfou2];
            // Heating values are scaled by aRat_puiDispo, matching the scaling of Pfou1 and Pfou2.
            m_Qconsact = aRat_puiDispo * (aCTAm * m_Pcons1 + m_CTAp * m_Pcons2);

            m_Eta_eff_1 = m_Val_Mat[2, m_Ipfou1];
            m_Eta_eff_2 = m_Val_Mat[2, m_Ipfou2];
            m_Eta_eff = aCTAm * m_Eta_eff_1 + m_CTAp * m_Eta_eff_2;


            m_Phi_threc1 = m_Val_Mat[4, m_Ipfou1];
            m_Phi_threc2 = m_Val_Mat[4, m_Ipfou2];
            m_Phi_threcact = aRat_puiDispo * (aCTAm * m_Phi_threc1 + m_CTAp * m_Phi_threc2);

            m_Paux1 = m_Val_Mat[5, m_Ipfou1];
            m_Paux2 = m_Val_Mat[5, m_Ipfou2];
            m_Wauxact = aRat_puiDispo * (aCTAm * m_Paux1 + m_CTAp * m_Paux2);

            m_Pprelec1 = m_Val_Mat[6, m_Ipfou1];
            m_Pprelec2 = m_Val_Mat[6, m_Ipfou2];
            m_Qprelecact = aRat_puiDispo * (aCTAm * m_Pprelec1 + m_CTAp * m_Pprelec2);
        }

        // rafraichissement

        private void Calcul_Refroidissement_En_Fonction()
        {

            double aCTAm = 1 - m_CTAp;

            m_Pcons1 = m_Val_Mat[1, m_Ipfou1];
            m_Pcons2 = m_Val_Mat[1, m_Ipfou2];
            // Unlike heating, cooling values here are not multiplied by aRat_puiDispo, although
            // the load points were.
            m_Qconsact = aCTAm * m_Pcons1 + m_CTAp * m_Pcons2;

            m_Eta_eff_1 = m_Val_Mat[2, m_Ipfou1];
            m_Eta_eff_2 = m_Val_Mat[2, m_Ipfou2];
            m_Eta_eff = aCTAm * m_Eta_eff_1 + m_CTAp * m_Eta_eff_2;


            m_Phi_threc1 = m_Val_Mat[4, m_Ipfou1];
            m_Phi_threc2 = m_Val_Mat[4, m_Ipfou2];
            m_Phi_threcact = aCTAm * m_Phi_threc1 + m_CTAp * m_Phi_threc2;

            m_Paux1 = m_Val_Mat[5, m_Ipfou1];
            m_Paux2 = m_Val_Mat[5, m_Ipfou2];
            m_Wauxact = aCTAm * m_Paux1 + m_CTAp * m_Paux2;

            m_Pprelec1 = m_Val_Mat[6, m_Ipfou1];
            m_Pprelec2 = m_Val_Mat[6, m_Ipfou2];
            m_Qprelecact = aCTAm * m_Pprelec1 + m_CTAp * m_Pprelec2;

        }

        // ECS en fonction
        private void Calcul_ECS_En_Fonction()
        {
            // Comptabilité par poste
            // Distinction Ecs Couplé Seul
            double aRat_puiDispo = 0;

            // ECS splits the step into two parts. The running fraction uses full-load column 2,
            // and the remainder uses stop column 3 weighted by m_IdEcs_Seul. Example: Qfouact 3000
            // and Pmax 10000 give 0.3 at column 2 and 0.7 at column 3 when m_IdEcs_Seul is 1.
            m_Rat_Fonct_ECS = m_Qfouact / m_Pmax;

            aRat_puiDispo = (1 - m_Rat_Fonct_ECS) * m_IdEcs_Seul;

            m_Eta_eff = m_Val_Mat[2, 2];

            m_Qconsact = m_Rat_Fonct_ECS * m_Val_Mat[1, 2] + aRat_puiDispo * m_Val_Mat[1, 3];
            m_Phi_threcact = m_Rat_Fonct_ECS * m_Val_Mat[4, 2] + aRat_puiDispo * m_Val_Mat[4, 3];
            m_Wauxact = m_Rat_Fonct_ECS * m_Val_Mat[5, 2] + aRat_puiDispo * m_Val_Mat[5, 3];
            m_Qprelecact = m_Rat_Fonct_ECS * m_Val_Mat[6, 2] + aRat_puiDispo * m_Val_Mat[6, 3];
        }


        // ______________________________________________________________________________________
        // à l'arrêt

        // caractéristiques de fonctionnement à l'arrêt - ECS

        // Caractéristiques de fonctionnement de génrateur lors de l'arrêt - générateur de type combustion
        private void Calcul_Caracteristiques_Fonctionnement_ECS_En_Arret_Generateur_Combustion()
        {
            if (m_Idraccord_Gnr == 0)    // gen pric rec liaisons amont
            {
                if (m_IdEcs_Seul == 1)
                {
                    if (m_Id_a_fonctionne_h_1 != E_Mode_Fonctionnement_Matrice.Arret)
                    {
                        m_Phi_threcact = Math.Max(m_Val_Mat[4, 3], m_Qp0_prev);
                    }
                    else
                    {
                        m_Phi_threcact = m_Val_Mat[4, 3];   // récupérée en consommation annulée
                    }
                    m_Qconsact = m_Phi_threcact;
                    m_Qprelecact = m_Val_Mat[6, 3]; // le gen n'est pas dimensionné en kW Th donc les services qu'il doit fournir ne le sont pas aussi le gen fonctionne comme un chaudière avec son rendement utile
                }
            }
            else                        // gen Sec rec liaisons amont (qty=0)
            {
                if (m_IdEcs_Seul == 1)
                {
                    if (m_Id_a_fonctionne_h_1 != E_Mode_Fonctionnement_Matrice.Arret)
                    {
                        m_Phi_threcact = m_Rat_Fonct_ECS_h_1 * m_Qp0_prev;
                        m_Qconsact = m_Phi_threcact;    // equilibrage des besoins ECS si liaison
                        m_Qprelecact = m_Val_Mat[6, 3] * m_Rat_Fonct_ECS_h_1;
                    }
                    else
                    {
                        m_Qconsact = 0;
                        m_Phi_threcact = 0;
                        m_Qprelecact = 0;
                    }
                }
            }
            // A stopped ECS call resets the ratio, so an hour ending on such a call passes 0 to
            // m_Rat_Fonct_ECS_h_1.
            m_Rat_Fonct_ECS = 0;
            // m_IdEcs_Seul acts as a multiplier, so auxiliaries count here only when it is
            // non-zero.
            m_Wauxact = m_Val_Mat[5, 3] * m_IdEcs_Seul;
            m_Eta_eff = 0;
        }

        private void Calcul_Caracteristiques_Fonctionnement_ECS_En_Arret_Generateur_Autre_Que_Combustion()
        {
            if (m_IdEcs_Seul == 1)
            {
                m_Qconsact = m_Val_Mat[1, 3];
                m_Eta_eff = 0;
                m_Phi_threcact = m_Val_Mat[4, 3];
                m_Wauxact = m_Val_Mat[5, 3];
                m_Qprelecact = m_Val_Mat[6, 3];
            }
            // Same reset as in the combustion case, so a stopped hour hands 0 on as h-1.
            m_Rat_Fonct_ECS = 0;
        }



        // _____________________________________________________________________________________________________________
        // Run : méthodes héritées de l'interface IMoteur_Service_...
        // _____________________________________________________________________________________________________________


        /// <summary>
        /// Moteur de calcul des générateurs Poste simple de l'Opération commune.
        /// Méthode identique à celle des générateurs de l'interface.
        /// </summary>
        /// <param name="aQreq"></param>
        /// <param name="aTheta_aval"></param>
        /// <param name="aRat_puiDispo"></param>
        /// <returns></returns>
        public double Run_Ch( double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // RE2020 c1-puithecgaz :Init des variables

            Init_Variables();

            // RE2020 c1-puithecgaz : Pré Calculs Communs


            Pre_Calculs_Communs_Tous_Postes(aQreq, aTheta_aval, aRat_puiDispo); //=====================================

            // RE2020 c1-puithecgaz : Calcul Différentiels par poste

            Calcul_Differencies_Par_Poste_Chauffage(aRat_puiDispo); //=====================================

            // RE2020 c1-puithecgaz : Phi_Rejet
            m_Phi_Rejet = Math.Min(0, m_Q_cons - m_Q_fou);

            // Runs after the heating calculation, so m_Qp0_prev takes this call's recovered power.
            // It runs before Calcul_Final_Donnees_Sortie, which moves this call's state into
            // m_Id_a_fonctionne_h_1.
            Calcul_Qp0_Prev();


            // RE2020 c1-puithecgaz : Calcul Finaux pour passage au générateur aval

            Calcul_Final_Donnees_Sortie(aQreq);

            // ___________________________________________________
            // comptabilité des émissions et des consommations d'énergie
            // ___________________________________________________

            // Energie consommée par heure (en mode chauffage)

            Q_Cef_Ch[Id_En_Gen] += m_Q_cons;
            // m_Id_com_pertes_caux multiplies the auxiliary electricity, so 0 leaves it out of
            // consumption and out of m_Phi_vc.
            Q_Cef_Ch[RT_Types_Energies.Electricite] += m_Id_com_pertes_caux * Data.Rdim * m_Wauxact;

            int II = Cadenceur.T_Simul.Valeur;
            // Q_Cef_Ch is created once in the constructor and only added to, so the object passed
            // holds the running total over all heating calls.
            m_Data_Sortie_Generateur.O_Q_Cef[II].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);

            // Énergie fournie par heure
            m_Data_Sortie_Generateur.O_Q_fou_Ch[II] += m_Q_fou;

            return m_Q_fou;
         }



        /// <summary>
        /// Moteur de calcul des générateurs Poste simple de l'Opération commune.
        /// Méthode identique à celle des générateurs de l'interface.
        /// </summary>
        /// <param name="aQreq"></param>
        /// <param name="aTheta_aval"></param>
        /// <param name="aRat_puiDispo"></param>
        /// <returns></returns>
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();
            Pre_Calculs_Communs_Tous_Postes(aQreq, aTheta_aval, aRat_puiDispo);
            if (m_Id_a_fonctionne != E_Mode_Fonctionnement_Matrice.Arret)
            {
                m_Id_a_fonctionne = E_Mode_Fonctionnement_Matrice.Refroidissement;
            }
            Calcul_Differencies_Par_Poste_Refroidissement();

            // Cooling reject is the sum of consumption and delivery, with no Math.Min clamp as in
            // heating and ECS.
            m_Phi_Rejet = m_Q_cons + m_Q_fou;

            Calcul_Qp0_Prev();

            Calcul_Final_Donnees_Sortie(aQreq);


            // ___________________________________________________
            // comptabilité des émissions et des consommations d'énergie
            // ___________________________________________________

            // Energie consommée par heure (en mode rafraichissement)

            Q_Cef_Fr[Id_En_Gen] += m_Q_cons;
            Q_Cef_Fr[RT_Types_Energies.Electricite] += m_Id_com_pertes_caux * Data.Rdim * m_Wauxact;

            int II = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[II].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);

            // Énergie fournie par heure
            m_Data_Sortie_Generateur.O_Q_fou_Fr[II] += m_Q_fou;

            return m_Q_fou;
        }


        /// <summary>
        /// Moteur de calcul des générateurs Poste simple de l'Opération commune.
        /// Méthode identique à celle des générateurs de l'interface.
        /// </summary>
        /// <param name="aQreq"></param>
        /// <param name="aTheta_aval"></param>
        /// <param name="aRat_puiDispo"></param>
        /// <returns></returns>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // RE2020 c1-puithecgaz :Init des variables

            Init_Variables();

            // RE2020 c1-puithecgaz : Pré Calculs Communs


            Pre_Calculs_Communs_Tous_Postes(aQreq, aTheta_aval, aRat_puiDispo); //=====================================

            // RE2020 c1-puithecgaz : Calcul Différentiels par poste

            if (m_Id_a_fonctionne != E_Mode_Fonctionnement_Matrice.Arret)
            {
                m_Id_a_fonctionne = E_Mode_Fonctionnement_Matrice.ECS;
            }
            Calcul_Differencies_Par_Poste_ECS(); //=====================================

            // RE2020 c1-puithecgaz : Phi_Rejet
            m_Phi_Rejet = Math.Min(0, m_Q_cons - m_Q_fou);

            Calcul_Qp0_Prev();

            // RE2020 c1-puithecgaz : Calcul Finaux pour passage au générateur aval
            Calcul_Final_Donnees_Sortie(aQreq);


            // ___________________________________________________
            // comptabilité des émissions et des consommations d'énergie
            // ___________________________________________________

            // Energie consommée par heure

            Q_Cef_Ecs[Id_En_Gen] += m_Q_cons;
            Q_Cef_Ecs[RT_Types_Energies.Electricite] += m_Id_com_pertes_caux * Data.Rdim * m_Wauxact;


            int II = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[II].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);

            // Énergie fournie par heure
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[II] += m_Q_fou;

            return m_Q_fou;
        }



        /// <summary>
        /// Calcul final des données de sortie du générateur.
        /// Attention : utilisé pour les calculs en chauffage par la méthode de base COMETH_Generateur,
        /// donc pour toutes les fonctions.
        /// Ne doit pas comporter d'élément spécifique aux fonctions autres que le chauffage.
        /// </summary>
        /// <param name="aQreq"></param>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            m_Q_rest = Data.Rdim * (m_Qreqact - m_Qconsact);
            m_Q_cons = m_Qconsact * Data.Rdim;
            if (Pos_Gen == 1)
            {
                // Only the generator at position 1 passes auxiliary and recovered heat on as
                // m_Phi_vc.
                m_Phi_vc = m_Id_com_pertes_caux * (m_Phi_threcact + m_Wauxact) * Data.Rdim;
            }
            else
            {
                m_Phi_vc = 0;
            }

            // Same product that the Run methods add as electricity.
            m_Waux_Pro = m_Wauxact * Data.Rdim * m_Id_com_pertes_caux;
            m_Qprelec = m_Qprelecact * Data.Rdim;

            m_Q_fou = Data.Rdim * m_Qfouact;
            m_Q_rest = aQreq - m_Q_fou;

            // Updated at every call, so the next call of any service sees this call's state as
            // h-1.
            m_Id_a_fonctionne_h_1 = m_Id_a_fonctionne;
        }

        /// <summary>
        /// Init par défaut des variables de calcul.
        /// Nécessaire pour la méthode Run_Ecs pour les génériques matrice.
        /// </summary>
        public override void Init_Variables()
        {
            // Stopped paths set only some of these values, and the rest keep these zeros. For
            // example, a non-combustion ECS stop with m_IdEcs_Seul not 1 gives zero consumption
            // and zero recovered heat.
            base.Init_Variables();
            m_Qfouact = 0;
            m_Qconsact = 0;
            m_Phi_threcact = 0;
            m_Wauxact = 0;
            m_Qprelecact = 0;
        }

        //_____________________

        /// <summary>
        /// Reperages Generiques calculs de début de simulation.
        /// Commun aux générateurs matrice.
        /// </summary>
        protected void Pre_Calculs_Communs_Tous_Postes(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Order matters. The row searches set the temperatures the coefficients use, the
            // matrix needs the rows and coefficients, and the load point needs the matrix and
            // m_Qreqact.
            Reperage_Lignes_Theta_Amont();
            Reperage_Lignes_Theta_Aval(aTheta_aval);
            Calcul_Coefficients_interpolation(aTheta_aval);
            Calcul_Carac_Fonct_Temp_Amont_Aval();
            Cacul_Puissance_Requise(aQreq);
            Reperage_Point_Fonctionnement(aRat_puiDispo);
        }

        private delegate void D_Calcul_Caracteristiques_Fonctionnement_Chauffage_En_Arret(double aRat_puiDispo);
        private delegate void D_Calcul_Caracteristiques_Fonctionnement_ECS_En_Arret();
        private delegate void D_Calcul_Qp0_Prev();
        private delegate void D_Calcul_Theta_Amont();
        private delegate void D_Calcul_Theta_Aval(double aTheta_aval);

        private D_Calcul_Caracteristiques_Fonctionnement_Chauffage_En_Arret Calcul_Caracteristiques_Fonctionnement_Chauffage_En_Arret;
        private D_Calcul_Caracteristiques_Fonctionnement_ECS_En_Arret Calcul_Caracteristiques_Fonctionnement_ECS_En_Arret;
        private D_Calcul_Qp0_Prev Calcul_Qp0_Prev;
        private D_Calcul_Theta_Amont Reperage_Lignes_Theta_Amont;
        private D_Calcul_Theta_Aval Reperage_Lignes_Theta_Aval;
    }
}
