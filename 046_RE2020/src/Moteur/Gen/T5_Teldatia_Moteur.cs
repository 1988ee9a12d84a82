namespace RE2020.Moteur.Gen
{
    using System;
    using RE2020.Entree.Gen;
    using RE2020.Entree;
    using System.ComponentModel.Composition;
    using System.IO;
    using RE2020.Extensions;
    using RE2020.Extensions.Teldatia;
    using RE2020.Extensions.Enums;
    using System.Linq;

    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.T5_Teldatia_Data")]
    public class T5_Teldatia_Moteur : IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension, IMoteur_Generateur_Thermodynamique, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {
   
        #region Debug_fichiers_sorties

        private const string Cst_Nom_Fichier_Debug_Extension_Excel_ecs = "Sortie_base_ecs.txt";

        #endregion

        #region Entrées

        /// <summary>
        ///  Cette property interface est l'objet de données passer au moteur, l'objet est en fait de type son type spécifique Concret qui herite de l'interface NORBEMEX_Data_Generateur et instanciée lors de la récupération des données
        /// </summary>
        public NORBEMEX_Data_Generateur Data
        {
            get => _Data;
            // The cast means any data object other than T5_Teldatia_Data fails here with an
            // InvalidCastException, so a wrong data type is caught when it is assigned rather than
            // later during the hourly run.
            set => _Data = (RE2020.Entree.Gen.T5_Teldatia_Data)value;
        }

        public T5_Teldatia_Data _Data;

        protected Extensions.Enums.E_Lim_T Lim_Theta;

        #endregion

        #region Entrées depuis d'autres générateurs

        /// <summary>
        ///  L'interface qui representante la sources amont est receptionnée si dispnible. 
        /// Cette propriété besoin d'être accéder dury le runtime afin de garantir l'ordre du calul 
        /// et est  donc non null quand elle est assignée juste avant le run.
        /// </summary>
        public IMoteur_Source_Amont Source_Amont { get; set; }

        #endregion

        #region Sorties
        //Liées au résultat de la simulation


        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return _Data.Id_Fou_Gen; }
        }

        public Extensions.E_Id_En_Gen Id_En_Gen
        {
            get { return E_Id_En_Gen.Electricity; }
        }

        #endregion

        #region Constantes

        /// <summary>
        ///  Représente la capacité thermique en Jules des fumées
        /// </summary>
        private const double Cpa = 1006;

        #endregion

        public T5_Teldatia_Moteur()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        ~T5_Teldatia_Moteur()
        {
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
        }

        public void Initialise_fichiers_sortie()
        {
            // The file is opened in append mode in the working directory, so each call adds
            // another header line to the same file.
            StreamWriter sw = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_ecs, true);

            string ligne;

            ligne = "Mois";
            ligne = ligne + "\tJour du mois";
            ligne = ligne + "\tPas de temps";
            ligne = ligne + "\tBesoin ECS brute (Wh)";
            ligne = ligne + "\tTemp aval(°C)";
            ligne = ligne + "\tTamont considere(°C)";
            ligne = ligne + "\tQreact(kWh)";
            ligne = ligne + "\tQ_fou(Wh)";
            ligne = ligne + "\tQ_cons(Wh)";
            ligne = ligne + "\tCOP_LR";
            ligne = ligne + "\tPhi_Rejet(Wh)";
            ligne = ligne + "\tQrest(Wh)";

            sw.WriteLine(ligne);

            sw.Close();

        }

        public void Ecriture_fichier_ecs()
        {
            StreamWriter sw = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_ecs, true);

            string ligne;

            // Convert.ToString formats doubles with the current culture, so the decimal separator
            // depends on the machine.
            ligne = System.Convert.ToString(NumMois.Valeur);
            ligne = ligne + "\t" + System.Convert.ToString(NumJour.Valeur);
            ligne = ligne + "\t" + System.Convert.ToString(Pastemps.Valeur);
            ligne = ligne + "\t" + System.Convert.ToString(Recup_Qreq_ECS);
            ligne = ligne + "\t" + System.Convert.ToString(Theta_aval_ECS);
            ligne = ligne + "\t" + System.Convert.ToString(mtheta_amont_considere);
            ligne = ligne + "\t" + System.Convert.ToString(Qreqact);
            ligne = ligne + "\t" + System.Convert.ToString(Q_fou_ECS);
            ligne = ligne + "\t" + System.Convert.ToString(Q_cons_ECS);
            ligne = ligne + "\t" + System.Convert.ToString(m_COP_LR);
            ligne = ligne + "\t" + System.Convert.ToString(Phi_Rejet);
            ligne = ligne + "\t" + System.Convert.ToString(Q_rest_ECS);
            
            sw.WriteLine(ligne);
            sw.Close();


        }


        #region Propriétés nécessaire pour les générateurs

        public double Theta_amb { get; set; }

        public int IdEcs_Seul { get; set; }

        #endregion

        public void Initialise()
        {
            double tmoy;                                      //Moyenne sur l"année de la température de la source amont
            double amp;                                     //Amplitude de la température de la source amont
            double phi;                                      //El"Hakim modulation de l"amplitude journalier pour le calcul de la température de la source amont

            if (_Data.Gest_2nd_Ch == E_Gest_2nd_Ch.Non)
            {
                theta_max_source = _Data.theta_max_source;
            }
            else
            {
                // With secondary management active the maximum used for the profile is fixed at 25
                // °C. The data value is still checked against the 20–35 °C range below.
                theta_max_source = 25;
            }

            //Calcul de la température de la source amont

            tmoy = (theta_min_source + theta_max_source) / 2d;             //Moyenne sur l"année de la température de la source amont
            amp = (theta_max_source - theta_min_source) / 2d;              //Amplitude de la température de la source amont
            phi = Math.PI * (1.5d - Id_mois_mini_source);     //Décallage mensuelle pour le calcul de la température de la source amont

            for (int index = 1; index <= 12; index++)
            {
                // A sine curve over the 12 months, between theta_min_source and theta_max_source.
                // Index 0 is never filled or read. For example, with a maximum of 25: mean 22.5,
                // amplitude 2.5 and phi = π/3. Month 1 gives sin(π/2) = 1, so 25. Month 7 gives
                // sin(3π/2) = −1, so 20.
                theta_b[index] = tmoy + amp * Math.Sin(((Math.PI * 2d) * index) / 12d + phi);
            }

            IdEcs_Seul = 1;

            // Spécifique ECS : gestion 2nd ECS
            Deq = Deq_conventionnel;
            Dfou0 = Dfou0_Ecs;

            // Every absorbed-power table entry is scaled from this pivot value, so zero is
            // rejected.
            if (_Data.Val_Pabs_Ecs == 0)
            {
                throw new ArgumentException("La valeur de la puissance absorbée au point pivot du CET ne peut être nulle.");
            }

            if (_Data.theta_max_source > 35)
            {
                throw new ArgumentException("La température maximale annuelle de la source amont ne peut excéder 35°C.");
            }
            else if (_Data.theta_max_source < 20)
            {
                throw new ArgumentException("La température maximale annuelle de la source amont ne peut être inférieure à 20°C.");
            }

            // Source conteneur spé ECS -----------------------------------------------------------------------------------------------

            if (_Data.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Continu)
            {
                if (_Data.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Defaut)
                {
                    LRcontmin = LRContMin_Elec_Default;
                    CCP_LRcontmin = CCP_LRContMin_Elec_Default;
                }
                else if (_Data.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.justifiee)
                {
                    // Justified values are corrected towards a worse result: LRcontmin is raised
                    // by 0.05 and CCP_LRcontmin is multiplied by 0.90.
                    LRcontmin = _Data.LRcontmin + LRContMin_Correction;
                    CCP_LRcontmin = _Data.CCP_LRcontmin * CcpLRContMin_Correction;
                }
                else if (_Data.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.certifiee)
                {
                    LRcontmin = _Data.LRcontmin;
                    CCP_LRcontmin = _Data.CCP_LRcontmin;

                    // LRcontmin is a divisor in the part-load calculation, so a certified zero is
                    // rejected.
                    if (LRcontmin == 0)
                    {
                        throw new ArgumentException("La valeur certifiée de LRcontmin ne peut être nulle, changer son statut ou sa valeur.");
                    }
                    
                }
                else
                {
                    throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
                }
            }
            else
            {
                // Without a continuous mode the lowest continuous load is full load, which turns
                // the cycling formulas into plain on/off behaviour.
                LRcontmin = 1;
                CCP_LRcontmin = 1;
            }

            // Source conteneur spé ECS -----------------------------------------------------------------------------------------------

            if (_Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Defaut)
            {
                Taux = Taux_ChEcs_Default;
            }
            else if (_Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.justifiee)
            {
                // A justified auxiliary rate is increased by 10 %. The default is 2 % of the
                // nominal absorbed power.
                Taux = _Data.Taux * Taux_Correction;
            }
            else if (_Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.certifiee)
            {
                Taux = _Data.Taux;
            }
            else
            {
                throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");
            }

            // This delegate has to be assigned before the first hourly run, because
            // Calcul_COP_Pabs_Pfou_Charge_Partielle calls it without a check.
            switch (_Data.Fonctionnement_Compresseur)
            {
                case E_Fonctionnement_Compresseur.Continu:
                    Calcul_Perf_Charge_Partielle = Calcul_Perf_Charge_Partielle_Mode_Continu;
                    break;
                case E_Fonctionnement_Compresseur.MarcheArret:
                    Calcul_Perf_Charge_Partielle = Calcul_Perf_Charge_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
                    break;
                // The default compressor mode is computed as on/off cycling.
                case E_Fonctionnement_Compresseur.Defaut:
                    Calcul_Perf_Charge_Partielle = Calcul_Perf_Charge_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
                    break;
                default:
                    throw new NotSupportedException("Ce type de fonctionnement du compresseur n'est pas supporté.");
            }

            // Spécifique ECS -------------------------------------------------------------------------------------------------------------

            m_Matrice_Performances = new double[7, 4];
            m_Matrice_Puissance_Absorbee_Pleine_Charge = new double[7, 4];

            // The table bounds, in °C: outlet 5 to 65 in steps of 10, and source 20 to 35 in steps
            // of 5. The counts must match the array lengths, because the lookups index by these
            // counts.
            m_Val_Theta_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
            m_Nb_Theta_Aval = 7;

            m_Val_Theta_Amont = new double[] { 20, 25, 30, 35 };
            m_Nb_Theta_Amont = 4;

            //Point pivot
            m_pivot_av = 4;
            // The pivot cell is outlet 45 °C (index 4) by source 25 °C (index 1). The coefficient
            // tables hold 1 at these indices, so the pivot keeps its own value.
            m_pivot_am = 1;

            COP_util_max_Ecs = 3.70;

            Cnnav_COP = new double[] { 1.8, 1.6, 1.4, 1.2, 1, 0.8, 0.6 };
            Cnnam_COP = new double[] { 0.9, 1, 1.1, 1.2 };

            Cnnav_Pabs = new double[] { 1.4, 1.3, 1.2, 1.1, 1, 0.9, 0.8 };
            Cnnam_Pabs = new double[] { 0.95, 1, 1.05, 0.9 };

            Theta_Max_Av = _Data.Theta_Max_Av_Ecs;
            Theta_Min_Am = _Data.Theta_Min_Am_Ecs;

            Lim_Theta = _Data.Lim_Theta_Ecs;

            Create_Matrice_Pac_eau_eau_Ecs_Teldatia();

            // The pivot absorbed power becomes the nominal power, which also scales Paux.
            Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[m_pivot_av, m_pivot_am];


            // Nominal output is pivot power times pivot COP. For example, with the default COP of
            // 2.96 and an absorbed power of 1, the output is 2.96.
            Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[m_pivot_av, m_pivot_am] * m_Matrice_Performances[m_pivot_av, m_pivot_am];
            Pn_Gen_Ch = 0;
            m_Paux = Taux * Pabs_Nom;
            
            Pmax = Pn_Gen_Ecs;
        }

        #region créatrion de la matrice PAC-eau

        /// <summary>
        /// This builds both 7×4 tables from the single pivot. Each row takes pivot × outlet
        /// coefficient, and then each column multiplies that by the source coefficient. The tables
        /// are cleared first so that the zero tests below fill every row.
        /// </summary>
        private void Create_Matrice_Pac_eau_eau_Ecs_Teldatia()
        {
            for (int i = 0; i < m_Nb_Theta_Aval; i++)
            {
                for (int j = 0; j < m_Nb_Theta_Amont; j++)
                {
                    m_Matrice_Performances[i, j] = 0;
                    m_Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = 0;
                }
            }

            // Spécifique ECS ------------------------------------------------------------------------------------------------------

            m_Val_Pabs_Ecs = _Data.Val_Pabs_Ecs;

            //Aéraulique : cette partie a été modifiée pour rajouter le statut sur la valeur du cop
            // (justifiée ou non), qui donne le pivot et permet de calculer les autres COP

            if (_Data.Statut_Val_Pivot_Ecs == E_Valeur_Certifiee_Justifiee_Declaree_Defaut.Defaut)
            {
                // The default COP is 0.8 × 3.70 = 2.96. A certified COP is reduced by 20 % and
                // capped at 3.70, a justified one is reduced by 10 %, and a declared one is used
                // as given. Any other status leaves m_Val_Cop_Ecs at its previous value.
                m_Val_Cop_Ecs = 0.8 * COP_util_max_Ecs;
            }
            else if(_Data.Statut_Val_Pivot_Ecs == E_Valeur_Certifiee_Justifiee_Declaree_Defaut.certifiee)
            {
                m_Val_Cop_Ecs = Math.Min(0.8 * _Data.Val_Cop_Ecs ,COP_util_max_Ecs);
            }
            else if (_Data.Statut_Val_Pivot_Ecs == E_Valeur_Certifiee_Justifiee_Declaree_Defaut.justifiee)
            {
                m_Val_Cop_Ecs = 0.9 * _Data.Val_Cop_Ecs;
            }
            else if( _Data.Statut_Val_Pivot_Ecs == E_Valeur_Certifiee_Justifiee_Declaree_Defaut.declaree)
            {
                 m_Val_Cop_Ecs = _Data.Val_Cop_Ecs;
            }

            //Aéraulique : cette ligne est importante car elle donne la valeur du COP pivot

            m_Matrice_Performances[m_pivot_av, m_pivot_am] = m_Val_Cop_Ecs;
            m_Matrice_Puissance_Absorbee_Pleine_Charge[m_pivot_av, m_pivot_am] = m_Val_Pabs_Ecs;

            for (int i = 0; i < m_Nb_Theta_Aval; i++)
            {
                if (m_Matrice_Performances[i, m_pivot_am] == 0)
                {
                    m_Matrice_Performances[i, m_pivot_am] = m_Matrice_Performances[m_pivot_av, m_pivot_am] * Cnnav_COP[i];
                }

                for (int j = 0; j < m_Nb_Theta_Amont; j++)
                {
                    // This also rewrites the pivot column, which stays unchanged only because its
                    // source coefficient is 1. For example, the default cell at outlet 5 °C and
                    // source 20 °C is 2.96 × 1.8 × 0.9 ≈ 4.795.
                    m_Matrice_Performances[i, j] = m_Matrice_Performances[i, m_pivot_am] * Cnnam_COP[j];
                }

                // Spécifique ECS ------------------------------------------------------------------------------------------------------

                if (m_Matrice_Puissance_Absorbee_Pleine_Charge[i, m_pivot_am] == 0)
                {
                    m_Matrice_Puissance_Absorbee_Pleine_Charge[i, m_pivot_am] = m_Matrice_Puissance_Absorbee_Pleine_Charge[m_pivot_av, m_pivot_am] * Cnnav_Pabs[i];
                }

                for (int j = 0; j < m_Nb_Theta_Amont; j++)
                {
                    // For example, the absorbed power at outlet 5 °C and source 20 °C is the pivot
                    // × 1.4 × 0.95 = 1.33 × the pivot.
                    m_Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = m_Matrice_Puissance_Absorbee_Pleine_Charge[i, m_pivot_am] * Cnnam_Pabs[j];
                }
            }

        }

        #endregion


        public void Termine(object sender, EventArgs e)
        {


        }


        /// <summary>
        /// This must run before each hour's Run_Ecs. The off branch of Run_Ecs depends on these
        /// zeros for Qreqact and Pfou_pc.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            mtheta_amont_considere = 0;
            Phi_rejet_ECS = 0;
            Q_Cef_Ecs.Clear();

            Recup_Qreq_ECS = 0;
            Theta_aval_ECS = 0;
            Qreqact = 0;
            Q_fou_ECS = 0;
            Q_cons_ECS = 0;
            Q_rest_ECS = 0;

            //variables locales relatives au calcul dans le mode sans besoin

            m_I_Theta_Am_1 = 0;
            m_I_Theta_Am_2 = 0;
            m_Theta_Am_1 = 0;
            m_Theta_Am_2 = 0;
            m_CTheta_Am = 0;
            m_Theta_Av_1 = 0;
            m_Theta_Av_2 = 0;
            m_I_Theta_Av_1 = 0;
            m_I_Theta_Av_2 = 0;
            m_CTheta_Av = 0;
            m_Pabs_pc = 0;
            m_Pfou_pc = 0;
            m_Pcomp_pc = 0;
            m_COP_pc = 0;
            m_Pfou_LR = 0;
            m_LR = 0;
            m_Pcomp_LR = 0;
            m_Pcompma = 0;
            m_COP_LR = 0;
            m_Pabs_LR = 0;
            m_Pcomp_LRcontmin = 0;
            m_LR_cycl = 0;
            m_CCP_LRcontmin_net = 0;
            m_COP_LR_net = 0;
            m_COP_pc_net = 0;

        }


        /// <summary>
        /// This relies on Init_OnNewHour having already reset the hourly fields, and on NumMois
        /// being set for the current step.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            double Q_Fou_Ecs=0;
            Recup_Qreq_ECS = aQreq;
            Theta_aval_ECS = aTheta_aval;

            double Taux_Charge;

            // Any month value that is not January to November falls through to 12.
            if (NumMois.Valeur == RE2020.Extensions.RT_Mois.Janvier)
            {
                nummois_h = 1;
            }
            else if (NumMois.Valeur == RE2020.Extensions.RT_Mois.Fevrier)
            {
                nummois_h = 2;
            }
            else if (NumMois.Valeur == RE2020.Extensions.RT_Mois.Mars)
            {
                nummois_h = 3;
            }
            else if (NumMois.Valeur == RE2020.Extensions.RT_Mois.Avril)
            {
                nummois_h = 4;
            }
            else if (NumMois.Valeur == RE2020.Extensions.RT_Mois.Mai)
            {
                nummois_h = 5;
            }
            else if (NumMois.Valeur == RE2020.Extensions.RT_Mois.Juin)
            {
                nummois_h = 6;
            }
            else if (NumMois.Valeur == RE2020.Extensions.RT_Mois.Juillet)
            {
                nummois_h = 7;
            }
            else if (NumMois.Valeur == RE2020.Extensions.RT_Mois.Aout)
            {
                nummois_h = 8;
            }
            else if (NumMois.Valeur == RE2020.Extensions.RT_Mois.Septembre)
            {
                nummois_h = 9;
            }
            else if (NumMois.Valeur == RE2020.Extensions.RT_Mois.Octobre)
            {
                nummois_h = 10;
            }
            else if (NumMois.Valeur == RE2020.Extensions.RT_Mois.Novembre)
            {
                nummois_h = 11;
            }
            else
            {
                nummois_h = 12;
            }

            // The source temperature is read from the monthly table that Initialise builds. It is
            // constant within a month.
            Theta_amont = theta_b[nummois_h];
            mtheta_amont_considere = Theta_amont;

            // The machine is treated as stopped when there is no demand or when the temperature
            // limits are exceeded. With LimTheta_Amont, both a too-cold source and a too-hot
            // outlet are needed to stop it. With LimTheta_Aval, either one is enough. Any other
            // limit mode never stops it on temperature.
            if ((aQreq == 0) || ((Lim_Theta == E_Lim_T.LimTheta_Amont && mtheta_amont_considere < Theta_Min_Am && aTheta_aval > Theta_Max_Av) || (Lim_Theta == E_Lim_T.LimTheta_Aval && (mtheta_amont_considere < Theta_Min_Am || aTheta_aval > Theta_Max_Av))))
            {
                m_LR = 0;
                m_COP_LR = 0;
                m_Pfou_LR = 0;
                // Auxiliaries still consume power in a stopped hour. Qreqact and Pfou_pc keep the
                // zeros set by Init_OnNewHour, so supplied heat, remaining demand and Pmax are all
                // 0 for that hour.
                m_Pabs_LR = m_Paux;

            }
            else
            {
                Calcul_PAC_ON(aQreq, aTheta_aval, mtheta_amont_considere);
            }


            //Données sortie moteur : ------------------------------------------------------------------------------------------------------------------------


            // Spécifique ECS ------------------------------------------------------------------------------------------------------

            Q_Fou_Ecs = m_Pfou_pc * 1000; //Q_Fou en Wh pas de temps horaire Puissance fournie au point pleine charge en consigne.
            // Outputs are converted from kW per unit to Wh for the hour for the whole
            // installation, by multiplying by Rdim and by 1000.
            Q_cons_ECS = _Data.Rdim * m_Pabs_LR * 1000;  //Besoin ECS Consommée en Wh pas de temps horaire
            Q_fou_ECS = _Data.Rdim * m_Pfou_LR * 1000;   //Besoin ECS produite en Wh pas de temps horaire
            Q_rest_ECS = _Data.Rdim * (Qreqact - m_Pfou_LR) * 1000;  //Besoin ECS Excédentaire en Wh pas de temps horaire

            // Fin spécifique ECS ------------------------------------------------------------------------------------------------------

            Taux_Charge = m_LR;
            Phi_rejet_ECS = Math.Min(m_Pabs_LR - m_Pfou_LR, 0) * _Data.Rdim * 1000; //Phi rejeté en Wh pas de temps horaire


            Pmax = Q_Fou_Ecs;
            Q_cons = Q_cons_ECS;
            Q_fou = Q_fou_ECS;
            Qrest = Q_rest_ECS;
            this.Taux_Charge = Taux_Charge;
            R_fonctecs = this.Taux_Charge;
            Waux_Pro = 0;
            Qprelec = 0;
            Phi_Rejet = Phi_rejet_ECS;
            Phi_vc = Phi_rejet_ECS;

            Q_Cef_Ecs[this.Id_En_Gen] = this.Q_cons;            
            return Q_fou_ECS;
        }

        /// <summary>
        /// Heating is never produced. Each call returns 0 and records zero electricity for heating.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            double Q_Fou_CH = 0;

            Q_Cef_Ch[this.Id_En_Gen] = 0;
            return Q_Fou_CH;
        }

        #region Calculs des performances à LR=100%

        private void Calcul_PAC_ON(double aQreq, double aTheta_aval, double mtheta_amont_considere)
        {

            // The hourly demand arrives in Wh for the whole installation. Dividing by Rdim and by
            // 1000 puts it in the kW-per-unit scale of the tables. For example, 3000 Wh with Rdim
            // 1 gives 3.
            Qreqact = aQreq / _Data.Rdim / 1000;

            Calcul_COP_Pabs_Pfou_Pleine_Charge(aTheta_aval, mtheta_amont_considere);
            Calcul_COP_Pabs_Pfou_Charge_Partielle();

        }

        /// <summary>
        /// Fonction qui réalise tous les calculs nécessaire pour déterminer le COP, Pabs et Pfou à pleine charge.
        /// </summary>
        /// <param name="aTheta_aval"></param>
        /// <param name="mtheta_amont_considere"></param>
        private void Calcul_COP_Pabs_Pfou_Pleine_Charge(double aTheta_aval, double mtheta_amont_considere)
        {
            Calcul_Theta_Amont(mtheta_amont_considere);
            Calcul_Theta_Aval(aTheta_aval);
            Calcul_Coefficients_interpolation(aTheta_aval, mtheta_amont_considere);
            Calcul_COP_Pleine_Charge();
            Calcul_Pabs_Pleine_Charge();
            Calcul_Pfou_Pleine_Charge();
        }

        /// <summary>
        /// Fonction qui permet de calculer en fonction de Theta_amont considere quelles sont les deux valeurs de température entre lesquels elle se trouve parmi les
        /// valeurs fixées pas le Cahier des charges
        /// </summary>
        /// <param name="mtheta_amont_considere"></param>
        private void Calcul_Theta_Amont(double mtheta_amont_considere)
        {
            // Indices are 1-based. Below the first grid value both indices point at the first
            // column, and the interpolation weight becomes 0, so the result is held at that edge
            // value.
            if (mtheta_amont_considere < m_Val_Theta_Amont[0])
            {
                m_I_Theta_Am_1 = 1;
                m_I_Theta_Am_2 = 1;
                m_Theta_Am_1 = mtheta_amont_considere;
                m_Theta_Am_2 = m_Val_Theta_Amont[0];
            }
            else if (mtheta_amont_considere > m_Val_Theta_Amont[m_Nb_Theta_Amont - 1])
            {
                // Above the last grid value the weight comes out as 1, but both indices are equal,
                // so the result is held at the last column.
                m_I_Theta_Am_1 = m_Nb_Theta_Amont;
                m_I_Theta_Am_2 = m_Nb_Theta_Amont;
                m_Theta_Am_1 = m_Val_Theta_Amont[m_Nb_Theta_Amont - 1];
                m_Theta_Am_2 = mtheta_amont_considere;
            }
            else
            {
                if (m_Nb_Theta_Amont == 1)
                {
                    m_I_Theta_Am_1 = 1;
                    m_I_Theta_Am_2 = 1;
                }
                else
                {
                    for (int i = 2; i <= m_Nb_Theta_Amont; i++)
                    {
                        // This picks the first grid value at or above the temperature. For
                        // example, a source at 22.5 gives indices 1 and 2 (20 and 25) and a weight
                        // of 0.5.
                        if (mtheta_amont_considere <= m_Val_Theta_Amont[i - 1])
                        {
                            m_I_Theta_Am_1 = i - 1;
                            m_I_Theta_Am_2 = i;
                            m_Theta_Am_1 = m_Val_Theta_Amont[m_I_Theta_Am_1 - 1];
                            m_Theta_Am_2 = m_Val_Theta_Amont[m_I_Theta_Am_2 - 1];
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Fonction qui permet de calculer en fonction de Theta_aval quelles sont les deux valeurs de température entre lesquels elle se trouve parmi les
        /// valeurs fixées pas le Cahier des charges
        /// </summary>
        /// <param name="aTheta_aval"></param>
        private void Calcul_Theta_Aval(double aTheta_aval)
        {
            if (aTheta_aval < m_Val_Theta_Aval[0])
            {
                m_I_Theta_Av_1 = 1;
                m_I_Theta_Av_2 = 1;
                m_Theta_Av_1 = aTheta_aval;
                m_Theta_Av_2 = m_Val_Theta_Aval[0];
            }
            else if (aTheta_aval > m_Val_Theta_Aval[m_Nb_Theta_Aval - 1])
            {
                m_I_Theta_Av_1 = m_Nb_Theta_Aval;
                m_I_Theta_Av_2 = m_Nb_Theta_Aval;
                m_Theta_Av_1 = m_Val_Theta_Aval[m_Nb_Theta_Aval - 1];
                m_Theta_Av_2 = aTheta_aval;
            }
            else
            {
                if (m_Nb_Theta_Aval == 1)
                {
                    m_I_Theta_Av_1 = 1;
                    m_I_Theta_Av_2 = 1;
                }
                else
                {
                    for (int i = 2; i <= m_Nb_Theta_Aval; i++) //Pourquoi doit on commencer à 2 et pas 1 ? Si on commence à 1, on peut avoir i - 1 = 0
                    {
                        // For example, an outlet at 50 gives indices 5 and 6 (45 and 55) and a
                        // weight of 0.5.
                        if (aTheta_aval <= m_Val_Theta_Aval[i - 1])
                        {
                            m_I_Theta_Av_1 = i - 1;
                            m_I_Theta_Av_2 = i;
                            m_Theta_Av_1 = m_Val_Theta_Aval[m_I_Theta_Av_1 - 1];
                            m_Theta_Av_2 = m_Val_Theta_Aval[m_I_Theta_Av_2 - 1];
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Permet de calculer les coefficients d'interpolation en fonction de alpha t_aval, theta_amont_mois, theta_av_1, theta_av_2, theta_am_1 et 
        /// theta_am_2
        /// </summary>
        /// <param name="aTheta_aval"></param>
        /// <param name="mtheta_amont_considere"></param>
        private void Calcul_Coefficients_interpolation(double aTheta_aval, double mtheta_amont_considere)
        {
            // Equal bounds would divide by zero. A weight of 0 selects the first index.
            if (m_Theta_Am_2 == m_Theta_Am_1)
            {
                m_CTheta_Am = 0;
            }
            else
            {
                m_CTheta_Am = (mtheta_amont_considere - m_Theta_Am_1) / (m_Theta_Am_2 - m_Theta_Am_1);
            }

            if (m_Theta_Av_2 == m_Theta_Av_1)
            {
                m_CTheta_Av = 0;
            }
            else
            {
                m_CTheta_Av = (aTheta_aval - m_Theta_Av_1) / (m_Theta_Av_2 - m_Theta_Av_1);
            }
        }

        /// <summary>
        /// Permet de calculer le COP à pleine charge
        /// </summary>
        private void Calcul_COP_Pleine_Charge()
        {
            // Bilinear interpolation. The four weights add up to 1, so a point on a grid node
            // returns that node exactly.
            double a = 1 - m_CTheta_Av;
            double b = 1 - m_CTheta_Am;
            m_COP_pc = (a * b * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]);
            m_COP_pc += (a * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]);
            m_COP_pc += (m_CTheta_Av * b * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]);
            m_COP_pc += (m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]);
        }

        /// <summary>
        /// Permet de calculer Pabs à pleine charge
        /// </summary>
        private void Calcul_Pabs_Pleine_Charge()
        {
            double a = 1 - m_CTheta_Av;
            double b = 1 - m_CTheta_Am;
            m_Pabs_pc = (a * b * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]);
            m_Pabs_pc += (a * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]);
            m_Pabs_pc += (m_CTheta_Av * b * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]);
            m_Pabs_pc += (m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]);

        }

        /// <summary>
        /// Permet de calculer Pfou à pleine charge
        /// </summary>
        private void Calcul_Pfou_Pleine_Charge()
        {
            m_Pfou_pc = m_Pabs_pc * m_COP_pc;
        }

        #endregion

        #region Calcul à charge partielle

        /// <summary>
        /// Fonction qui appelle les bons sous programmes à exectuer pour le calcul des performances du générateur en fonctionnement en charge partielle.
        /// </summary>
        private void Calcul_COP_Pabs_Pfou_Charge_Partielle()
        {
            // Auxiliary power is a fixed share of the nominal absorbed power, and it is removed so
            // that part-load corrections apply to the compressor alone.
            m_Pcomp_pc = m_Pabs_pc - m_Paux;

            // On plafonne la puissance fournie par la PAC afin de ne pas surdimensionner le générateur          
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);

            // Because Pfou_LR is capped at Pfou_pc, LR stays between 0 and 1. For example, a
            // demand of 3 against a full-load output of 5 gives LR 0.6.
            m_LR = m_Pfou_LR / m_Pfou_pc;

            // Load ratio measured relative to the lowest continuous load. It is below 1 only when
            // the machine has to cycle.
            m_LR_cycl = m_LR / LRcontmin;

            m_COP_pc_net = m_Pfou_pc / m_Pcomp_pc;

            // This converts the gross part-load correction into one that applies to compressor
            // power only, with the auxiliaries taken out. For example, with LRcontmin 0.4,
            // CCP_LRcontmin 1.0, Pabs_pc 2 and Paux 0.04 (so Pcomp_pc 1.96): 0.4·1.96·1/(0.8−0.04)
            // ≈ 1.032. When LRcontmin and CCP_LRcontmin are both 1 (on/off mode), the value comes
            // out as exactly 1.
            m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / ((LRcontmin * m_Pabs_pc) - (CCP_LRcontmin * m_Paux));

            Calcul_Perf_Charge_Partielle();
        }

        /// <summary>
        /// Pour permettre un calcul exact des perf des PAC à charge partielle
        /// </summary>
        private void Calcul_Perf_Charge_Partielle_Mode_Continu()
        {
            if (m_LR >= LRcontmin)
            {
                // With LRcontmin equal to 1 the interpolation would divide by 1 − LRcontmin = 0,
                // so that case uses the correction directly.
                if (LRcontmin < 1)
                {
                    // Above LRcontmin the net COP moves linearly from COP_pc_net·CCP_LRcontmin_net
                    // at LR = LRcontmin to COP_pc_net at LR = 1. For example, LR 0.7, LRcontmin
                    // 0.4 and a net correction of 1.032 give a factor of 1 + 0.032·0.3/0.6 ≈
                    // 1.016.
                    m_COP_LR_net = m_COP_pc_net * (1 + ((m_CCP_LRcontmin_net - 1) * ((1 - m_LR) / (1 - LRcontmin))));
                }
                else
                {
                    m_COP_LR_net = m_COP_pc_net * m_CCP_LRcontmin_net;
                }

                m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;
                m_Pcompma = 0;
            }
            else
            {
                // Below LRcontmin the machine cycles. Compressor power is taken at the LRcontmin
                // point and scaled down in proportion to LR.
                m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net);
                // 1 − (LRcontmin − LR)/LRcontmin simplifies to LR/LRcontmin, so compressor power
                // is proportional to the load ratio below LRcontmin.
                m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - ((LRcontmin - m_LR) / LRcontmin));
                // Cycling penalty: Pcomp_LRcontmin·Deq·x·(1−x)/Dfou0, where x = LR_cycl. It is
                // zero at x = 0 and at x = 1 and largest at x = 0.5. With Deq 0.5 and Dfou0 26, x
                // = 0.5 adds about 0.0048·Pcomp_LRcontmin.
                m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;
            }

            m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;

            m_COP_LR = m_Pfou_LR / m_Pabs_LR;
        }

        private void Calcul_Perf_Charge_Partielle_En_Fonctionnement_Cycle_Marche_Arret()
        {
            // In on/off mode LRcontmin and CCP_LRcontmin are 1 and the net correction is 1. This
            // step therefore gives Pcomp_pc, the next step gives Pcomp_pc·LR, and the penalty uses
            // LR_cycl = LR.
            m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net);
            m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - ((LRcontmin - m_LR) / LRcontmin));
            m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;

            m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;

            m_COP_LR = m_Pfou_LR / m_Pabs_LR;
        }

        #endregion


        #region Données locales

        double Recup_Qreq_ECS = 0;
        double Theta_aval_ECS = 0;
        double Q_fou_ECS = 0;
        double Q_cons_ECS = 0;
        double Q_rest_ECS = 0;

        /// <summary>
        ///  Tableau contenant les données de l'utilisateur chargées depuis l'objet de données lors de l'initialisation du moteur dans le tableau local
        /// </summary>
        protected double[] m_Val_Theta_Amont;

        /// <summary>
        /// Tableau contenant les données de l'utilisateur chargées depuis l'objet de données lors de l'initialisation du moteur dans le tableau local
        /// </summary>
        protected double[] m_Val_Theta_Aval;

        /// <summary>
        /// Tableau des coefficients de performances utilisés pour calculer les besoins du chauffage et de l'ECS de l'utilisateur
        /// </summary>
        protected double[,] m_Matrice_Performances;

        /// <summary>
        /// Puissance absorbée par le générateur à pleine charge en fonction des températures amont et aval.
        /// </summary>
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;

        /// <summary>
        /// Température maximale annuelle de la source amont, en °C.
        /// </summary>
        double theta_max_source = 0;

        /// <summary>
        /// Variable locale correspondant à la température en amont du générateur, soit Théta_amont.
        /// </summary>
        double mtheta_amont_considere = 0;

        /// <summary>
        /// Température moyenne mensuelle de la source amont, en °C.
        /// </summary>
        double[] theta_b = new double[13];

        /// <summary>
        /// Numéro du mois horaire, en Integer.
        /// </summary>
        int nummois_h = 0;

        /// <summary>
        /// Flux rejeté en Wh pour l'ECS
        /// </summary>
        double Phi_rejet_ECS = 0;

        /// <summary>
        ///  Valeur de 1.16 par defaut 
        /// </summary>
        double Id_mois_mini_source = 1.16666666666667;

        double theta_min_source = 20;
        double LRcontmin = 0;
        double CCP_LRcontmin = 0;
        double Deq = 0;
        double Dfou0 = 0;

        /// <summary>
        /// Taux de consommation des auxiliaires en fonction de l'absorption de la machine.
        /// Le taux doit être entre 0 à 1
        /// </summary>
        protected double Taux = 0;
        protected double Pabs_Nom = 0;

        /// <summary>
        /// Valeur correspondant à Qreq/Rdim en kWh
        /// </summary>
        protected double Qreqact = 0;

        protected double Theta_Max_Av = 0;

        protected double Theta_Min_Am = 0;

        #region variables relatives à l'ECS

        private double Deq_conventionnel = 0.5;
        private double Dfou0_Ecs = 26.0;

        private const double LRContMin_Elec_Default = 0.4;

        private const double CCP_LRContMin_Elec_Default = 1.0;
        private const double LRContMin_Correction = 0.05;
        private const double CcpLRContMin_Correction = 0.90;
        private const double Taux_ChEcs_Default = 0.02;
        private const double Taux_Correction = 1.10;
        private const double COP_Pabs_Correction = 0.90;
        protected double m_Val_Cop_Ecs = 0;

        protected double m_Val_Pabs_Ecs = 0;

        protected int m_pivot_am = 0;

        protected int m_pivot_av = 0;

        private double COP_util_max_Ecs = 0;

        private double[] Cnnav_COP;

        private double[] Cnnam_COP;

        private double[] Cnnav_Pabs;

        private double[] Cnnam_Pabs;

        #endregion variable relatives à ECS

        #endregion

        #region Données locales relatives au calcul dans le mode sans besoin

        protected int m_Nb_Theta_Amont = 0;
        protected int m_I_Theta_Am_1 = 0;
        protected int m_I_Theta_Am_2 = 0;
        protected double m_Theta_Am_1 = 0;
        protected double m_Theta_Am_2 = 0;
        protected double m_CTheta_Am = 0;

        protected int m_Nb_Theta_Aval = 0;
        protected double m_Theta_Av_1 = 0;
        protected double m_Theta_Av_2 = 0;
        protected int m_I_Theta_Av_1 = 0;
        protected int m_I_Theta_Av_2 = 0;
        protected double m_CTheta_Av = 0;

        protected double m_Pabs_pc = 0;
        protected double m_Pfou_pc = 0;
        protected double m_Pcomp_pc = 0;
        protected double m_COP_pc = 0;
        protected double m_Pfou_LR = 0;
        protected double m_LR = 0;
        protected double m_Pcomp_LR = 0;
        protected double m_Pcompma = 0;
        protected double m_COP_LR = 0;
        protected double m_Pabs_LR = 0;
        protected double m_Pcomp_LRcontmin = 0;
        protected double m_LR_cycl = 0;
        protected double m_CCP_LRcontmin_net = 0;
        protected double m_COP_LR_net = 0;
        protected double m_COP_pc_net = 0;

        protected double m_Paux = 0;

        #endregion

        /// <summary>
        ///     Pointeur sur la méthode permettant d'effectuer le calcul des performances en fonction de la charge.
        /// </summary>
        D_Calcul_Performance_Charge_Partielle Calcul_Perf_Charge_Partielle;

        /// <summary>
        ///     Méthode de calcul pour les modes de fonctionnement de la PAC en charge partielle.
        /// </summary>
        private delegate void D_Calcul_Performance_Charge_Partielle();

        public double Theta_amont { get; set; }
        public double Waux_Am { get; set; }
        public double Pn_Gen_Ch { get; set; }
        public double Pn_Gen_Ecs { get; set; }
        public double Pmax { get; set; }
        public double Q_cons { get; set; }
        public double Q_fou { get; set; }
        public double Qprelec { get; set; }
        public double Qrest { get; set; }
        public double Taux_Charge { get; set; }
        public double R_fonctecs { get; set; }
        public double Waux_Pro { get; set; }
        public double Phi_vc { get; set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; set; }
        public double Phi_Rejet { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Mois)] public ISortieMoteur<RT_Mois> NumMois { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.NumJour)] public ISortieMoteur<int> NumJour { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.PasDeTemps)] public ISortieMoteur<int> Pastemps { get; set; }
        public int Id_Parent_Production_Stockage { get; set; }
    }
}
