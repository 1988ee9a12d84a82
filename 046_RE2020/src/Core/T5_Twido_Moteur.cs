using System;
using System.Collections.Generic;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Photovoltaic generator serving domestic hot water. Each hour it also adds its output to
    /// every building's annual production total.
    /// </summary>
    internal class T5_Twido_Moteur : COMETH_Objet, IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension, IMoteur_Boucle_Solaire, IMoteur_Service_ECS, IMoteur_PV_Extension, IMoteur_Capteur_PV
    {
		public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
		#region variables
		private double mQprelecTwido;

        private double m_Fopt_Rrp;
        private double m_Fopt_Dfp;
        private double m_Fopt_Drp;
        private double m_Fm;
        private double m_Ppv;
        /// <summary>
        /// This is π/180, which converts degrees to the radians that Math.Cos expects.
        /// </summary>
        private const double m_Pi_Par_180 = 0.017453292519943295;
		#endregion

		#region constructeurs, destructeurs
		/// <summary>
		/// Constructeur
		/// </summary>
		public T5_Twido_Moteur() : base()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            mQprelecTwido = 0;
			// ***** variables Driver *****
			FfDir = 1;
			FfDiff = 1;
			// ** FIN variables Driver **
			Fm = 1;
		}
		/// <summary>
		/// Destructeur
		/// </summary>
		~T5_Twido_Moteur()
        {
        }
        #endregion

        #region getters/setters
        private T5_Twido_Data pData
        {
            get
            {
                return Data as T5_Twido_Data;
            }
        }

        public NORBEMEX_Data_Generateur Data { get; set; }

        public E_Id_En_Gen Id_En_Gen
        {
            get
            {
                return E_Id_En_Gen.Electricite;
            }
        }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return this.pData.Id_Fou_Gen;
            }
        }

        /// <summary>
        /// Puissance réelle consommée par le ou les générateurs, autre que le chauffage, l'ECS ou le solaire (ils sont comptés avec les driver correspondants) Wh
        /// Inclus la consommation de la PAC et les auxiliaires
        /// </summary>
        /// <param name="Waux_Pro">Consommation auxiliaire Wh</param>
        /// <param name="Waux_Pro_Cor_ch">Fraction des consommations auxiliaires dues au chauffage Wh</param>
        /// <param name="Waux_Pro_Cor_ecs">Fraction des consommations auxiliaires dues à l'ECS Wh</param>
        /// <param name="Waux_Pro_Bat">Fraction des consommations auxiliaires dont le coût est méls dans les factures du bâtimenent Wh</param>
        /// <param name="Waux_Pro_Log">Fraction des consommations auxiliaires dont le coût est payé directement par l'occupant Wh</param>
        /// <param name="Wprelev">Prélèvement effectués sur les consommations électriques W</param>
        /// <param name="Wvente">Vente d'énergie W</param>
        public double Qrest { get; private set; }

        /// <summary>
        /// Puissance auxiliaires consommée par le ou les générateurs, autre que le chauffage, l'ECS ou le solaire (ils sont comptés avec les driver correspondants) Wh
        /// Inclus les consommations auxiliaires
        /// /// </summary>
        public double Waux_Pro { get; private set; }

		public double Pmax { get; private set; }

        public double Q_cons { get; private set; }

        /// <summary>
        /// Taux horaire de chargement nécesssaire à la production de la demande d'énergie.
        /// Le générateur nécessite Taux_Charge * Pn_Gen pour produire la Qfou demandée, sachant que la température de départ est la plus favorable compte-tenu des usages
        /// 0 < Taux_Charge < 1
        /// </summary>
        public double Taux_Charge { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        #region Méthodes spécifiques à PV

        public double Phi_vc { get; private set; }

        public double Phi_Vc_Gen => Phi_vc;
        public double Q_fou { get; set; }

        #endregion
        // Driver prog
        public double Phi_Rejet => 0;

        public double Qprelec => 0;

		public int IdEcs_Seul { get; set; }

		public double R_fonctecs { get; set; }

        public double Pn_Gen_Ecs { get; set; }

        #region Interfaces Sources amont et boucle solaire
        public double Theta_amb { get; set; }

        public int Id_Parent_Production_Stockage { get; set; }
        #endregion

        #endregion

        #region méthodes
        /// <summary>
        /// Initialisation
        /// </summary>
        public void Initialise()
        {
			this.gh = pData.Index;

			// Overwrites Mu, NOCT and Pc on the input data itself. Running it twice applies the
			// derating factors twice, for example 1.1 × 1.1 on Mu.
			Convert_Data_Capteur_PV_Twido(pdata, pdata.aCollect_COMETH_Data_Masque_Collection, pdata.aCollect_Ori_Alpha, pdata.aCollect_Ori_Beta, pdata.aMode);
            m_Fm = pdata.Fm;
            // The annual counters are zeroed once here, and Run_Ecs adds to them every hour
            // afterwards.
            foreach (RT_Data_Batiment aBati in pData.generationParentData.projetParentData.Batiment_Collection)
            {
                aBati.O_Eef_Prod_Twido_annuel = 0;
            }
        }

        /// <summary>
        /// termine
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Termine(Object sender, EventArgs e)
        {

        }
        /// <summary>
        /// Init_OnNewHour
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Init_OnNewHour(Object sender, EventArgs e)
        {
            Q_fou = 0;
            Qrest = 0;
            Waux_Pro = 0;
            Taux_Charge = 0;
            Phi_vc = 0;
            Q_Cef_Ecs.Clear();
        }
        /// <summary>
        /// Fonction permettant de générer la puissance utile de Twido
        /// </summary>
        /// <param name="aQreq">Quantité en Wh</param>
        /// <param name="aTheta_aval">Température ECS Froide distribuée par les T3_ACC en °C</param>
        /// <param name="aRat_puiDispo"></param>
        /// <returns>Quantité d'énergie fournie au besoin en Wh</returns>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Order matters here. RayonnementIncident sets G, which Puissance_MPPT then reads both
            // for power and for the cell temperature. Swapping the two calls would use the
            // previous hour's G.
            RayonnementIncident();
            Puissance_MPPT();

            // The whole PV output is reported as supplied, whatever the request. Qrest is the
            // unmet part, floored at 0. With aQreq 500 and Ppv 300, Qrest is 200. With Ppv 700,
            // Qrest is 0 and Q_fou stays 700.
            Q_fou = m_Ppv;
            Qrest = Math.Max(aQreq - Q_fou, 0);

            mQprelecTwido += Q_fou;

            foreach (RT_Data_Batiment aBati in pData.generationParentData.projetParentData.Batiment_Collection)
            {
                // Every building receives the full Q_fou, not a share of it.
                aBati.O_Eef_Prod_Twido_annuel += Q_fou;
            }
            return Q_fou;
        }

        public double FfDir { get; set; }

        public double FfDiff { get; set; }

        public double Fm { get { return m_Fm; } set { m_Fm = value; } }

        public double Ppv { get { return m_Ppv; } }

        #region Instance issu de la maquette COMETH Classe Puissance_Capteur_PV

        /// <summary>
        /// G irradiation solaire incidente en W/m2
        /// </summary>
        public double G { get; set; }

        /// <summary>
        /// Hs hauteur sousforcée en m
        /// </summary>
        public double Hs { get; set; }

        /// <summary>
        /// Az_rel angle de l'azimuth relatif au Nord en degrés décimaux
        /// </summary>
        public double Az_rel { get; set; }

        /// <summary>
        /// Pcapteur_MPPT puissance du capteur MPPT en W
        /// </summary>
        public double Pcapteur_MPPT { get; set; }

        public NORBEMEX_Capteur_PV DataPv { get; set; }

        private T5_Twido_Data pdata
        {
            get
            {
                return Data as T5_Twido_Data;
            }
        }
        /// <summary>
        /// Accessing this explicit interface member always throws. The PV data is reached through
        /// the public DataPv instead.
        /// </summary>
        NORBEMEX_Data_PV IMoteur_PV_Extension.DataPv { get => throw new NotSupportedException(); set => throw new NotSupportedException(); }
        /// <summary>
        /// Assignments are ignored, and the value is always read from DataPv.
        /// </summary>
        public int Id_Ori { get { return DataPv.Id_Ori; } set { ; } }
        public double Isr_star { get; set; }

        public int[] Id_Mas { get; set; }
        public IMoteur_Masque_Collection Masque_Collection { get; set; }
        public double p_sol { get; set; }
        public double p_p { get; set; }

        public int IdGnr_ecs_saisonnier { get; set; }

        /// <summary>
        /// Méthode calculant Fopt par selon le type d'ensoleillement
        /// </summary>
        public void Fopts()
        {
            double theta_Rrp = 0;
            double theta_Dfp = 0;
            // Beta is the tilt in degrees for this orientation. With beta 30, theta_Dfp = 59.7 -
            // 4.166 + 1.347 = 56.88 and theta_Rrp = 90 - 17.364 + 2.424 = 75.06.
            double beta = EnvironnementProcheDuProjet.Beta[pdata.Id_Ori];
            theta_Dfp = 59.7 - 0.13888 * beta + 0.001497 * beta * beta;
            theta_Rrp = 90.0 - 0.5788 * beta + 0.002693 * beta * beta;
            m_Fopt_Dfp = Fopt(theta_Dfp);
            m_Fopt_Rrp = Fopt(theta_Rrp);
            m_Fopt_Drp = Fopt(EnvironnementProcheDuProjet.Get_Theta(pdata.Id_Ori));
        }

        /// <summary>
        /// Méthode générant le type d'ensoleillement
        /// </summary>
        public double Fopt(double angle)
        {
            // The angle is capped at 87° so that 1/cos stays finite, since cos 90° is 0. At 0° the
            // result is 1, at 60° it is 0.95, and at 87° it is about 0.095.
            return 1 - 0.05 * ((1 / Math.Cos(Math.Min(87d, angle) * m_Pi_Par_180)) - 1);
        }

        /// <summary>
        /// Méthode calculant la funcoupe effective avec l'ensoleillement
        /// </summary>
        public double RayonnementIncident()
        {
            Fopts();
            // Sums the direct, diffuse and reflected irradiance on the wall, each weighted by its
            // incidence factor. Only direct and diffuse are scaled by FfDir and FfDiff.
            G = (m_Fopt_Drp * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(pdata.Id_Ori)) * this.FfDir + (m_Fopt_Dfp * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(pdata.Id_Ori)) * this.FfDiff + (m_Fopt_Rrp * EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(pdata.Id_Ori));
            return G;
        }

        /// <summary>
        /// Méthode pour calculer la temmpérature ambiante du capteur
        /// </summary>
        public double CalculTempMoy_Capteur()
        {
            _ = Climat.Theta_ext.Valeur;
            double temperature_ciel = Climat.Temp_Ciel.Valeur;
            // The cell temperature is a weighted mean of outdoor and sky temperature, with weights
            // U1 and F*U2, plus a solar gain term. U1 + F*U2 must not be 0.
            return (pdata.U1 * Climat.Theta_ext.Valeur) / (pdata.U1 + (pdata.F * pdata.U2)) + (pdata.F * pdata.U2 * temperature_ciel) / (pdata.U1 + (pdata.F * pdata.U2)) + G * (pdata.CoefReducSolaire - pdata.RendStc) / (pdata.U1 + (pdata.F * pdata.U2));
        }

        /// <summary>
        /// Méthode calculant la puissance du capteur
        /// </summary>
        public double Puissance_Capteur()
        {
            double mintemp = 0;
            double maxtemp = 0;
            double maxirrad = 0;
            // The G floor keeps Math.Log away from log(0). The references are 1000 W/m² irradiance
            // and 25 °C.
            mintemp = 0.0001d;
            maxirrad = 1000d;
            maxtemp = 25d;

            // Both correction factors are clamped at 0, so the power is never negative. Example:
            // Nb × Pc = 3000 and G = 500 gives 1500. A low-light factor of 1 + 0.07·ln(0.5) =
            // 0.9515 and a temperature factor at 45 °C with Mu 0.00425 of 0.915 give about 1306 W.
            Pcapteur_MPPT = (pdata.Nb_capteurs_PV * pdata.Pc) * (G / 1000d) * Math.Max(0, 1 + (pdata.CorBasseLumiere * Math.Log(Math.Max(mintemp, G) / maxirrad))) * Math.Max(0d, (1 - (pdata.Mu * (CalculTempMoy_Capteur() - maxtemp))));
            return Pcapteur_MPPT;
        }
        /// <summary>
        /// Méthode calculant la puissance de l'ensemble de capteurs
        /// </summary>
        public double Puissance_MPPT()
        {
            m_Ppv = 0;
            // m_Ppv is reset before each hour's value is set, so no earlier hour carries over. The
            // result is scaled by Fm.
            m_Ppv += Puissance_Capteur() * this.m_Fm;
            return m_Ppv;
        }

        #endregion

        #region Adaptateur d'interface entre Twido et les masques

        internal void Convert_Data_Capteur_PV_Twido(T5_Twido_Data a_RT_Data_Capteur,
                                               NORBEMEX_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
                                               List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta,
                                               E_Mode_de_calcul aMode)
        {
            COMETH_Data_Capteur_PV l_COMETH_Data_Capteur_PV = new COMETH_Data_Capteur_PV();
            l_COMETH_Data_Capteur_PV.Index = a_RT_Data_Capteur.Index;
            l_COMETH_Data_Capteur_PV.Name = a_RT_Data_Capteur.Name;
            l_COMETH_Data_Capteur_PV.Nb_capteurs_PV = a_RT_Data_Capteur.Nb_capteurs_PV;

            int[] l_Id_Mas = null;
            // Les masques proches ne sont pas admis sur les capteurs
            foreach (RT_Data_Masque l_RT_Data_Masque in a_RT_Data_Capteur.Masque_Collection)
            {
                // Vertical right, vertical left and horizontal masks are rejected outright. That
                // is why Id_Mas is later left null.
                if (l_RT_Data_Masque is RT_Data_Masque_Vert_Droite || l_RT_Data_Masque is RT_Data_Masque_Vert_Gauche || l_RT_Data_Masque is RT_Data_Masque_Horizontal)
                {
                    throw new InputDataException("Les masques proches sont interdis sur les panneaux photovoltaïques", a_RT_Data_Capteur);
                }
            }
            /// Trouver l'orientation correspondant aux valeurs de alpha et beta
            a_RT_Data_Capteur.Id_Ori = new Outils_Data().FindOrientation(a_RT_Data_Capteur.Alpha, a_RT_Data_Capteur.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            // These defaults are used when values are declared or not given. A technology missing
            // from this switch keeps Mu_dfaut at 0, but the second switch throws for it after Mu,
            // NOCT and Pc have already been rewritten.
            double NOCT_defaut = 40;
            double Mu_dfaut = 0;
            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                case E_Type_Techno_Capteur.Amorphe:
                    Mu_dfaut = 0.00175;
                    break;

                case E_Type_Techno_Capteur.CdTe:
                    Mu_dfaut = 0.00208;
                    break;

                case E_Type_Techno_Capteur.CIS:
                    Mu_dfaut = 0.00325;
                    break;

                case E_Type_Techno_Capteur.Mono_Cristallin:
                    Mu_dfaut = 0.00425;
                    break;

                case E_Type_Techno_Capteur.Multi_Cristallin:
                    Mu_dfaut = 0.00433;
                    break;

                case E_Type_Techno_Capteur.Autre:
                    Mu_dfaut = 0.00433;
                    break;
            }
            // Certified values are kept as they are. Justified values raise Mu and NOCT by 10% and
            // cut Pc by 10%. Declared values raise Mu and NOCT by 20%, floored at the defaults,
            // and cut Pc by 20%. Otherwise the defaults × 1.2 are used, for example NOCT 48.
            if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Certifiee_Pv)
            {
                a_RT_Data_Capteur.Mu = a_RT_Data_Capteur.Mu;
                a_RT_Data_Capteur.NOCT = a_RT_Data_Capteur.NOCT;
                a_RT_Data_Capteur.Pc = a_RT_Data_Capteur.Pc;
            }
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Justifiee_Pv)
            {
                a_RT_Data_Capteur.Mu = (1.1) * a_RT_Data_Capteur.Mu;
                a_RT_Data_Capteur.NOCT = (1.1) * a_RT_Data_Capteur.NOCT;
                a_RT_Data_Capteur.Pc = (0.9) * a_RT_Data_Capteur.Pc;
            }
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Declaree_Pv)
            {
                // For a Mono_Cristallin panel declared with Mu 0.003: 1.2 × 0.003 = 0.0036, which
                // is below 0.00425, so 0.00425 is kept.
                a_RT_Data_Capteur.Mu = Math.Max((1.2) * a_RT_Data_Capteur.Mu, Mu_dfaut);
                a_RT_Data_Capteur.NOCT = Math.Max(1.2 * a_RT_Data_Capteur.NOCT, NOCT_defaut);
                a_RT_Data_Capteur.Pc = (0.8) * a_RT_Data_Capteur.Pc;
            }
            else
            {
                a_RT_Data_Capteur.Mu = (1.2) * Mu_dfaut;
                a_RT_Data_Capteur.NOCT = (1.2) * NOCT_defaut;
                a_RT_Data_Capteur.Pc = (0.8) * a_RT_Data_Capteur.Pc;
            }
            // S is checked before it is used as a divisor.
            if (a_RT_Data_Capteur.S == 0.0)
            {
                throw new InputDataException("La surface ensoleillée du module en oeuvre ne peut pas être nulle", a_RT_Data_Capteur, "S");
            }
            // Uses the derated Pc. A Pc of 300 with S 1.6 gives 300 / 1600 = 0.1875.
            a_RT_Data_Capteur.RendStc = a_RT_Data_Capteur.Pc / (a_RT_Data_Capteur.S * 1000);
            /// Affecter la valeur calculée
            a_RT_Data_Capteur.Id_Mas = l_Id_Mas;

            /// Identifier la valeur de peb selon le type de panneau
            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                case E_Type_Techno_Capteur.Amorphe:
                    a_RT_Data_Capteur.CorBasseLumiere = 0.0;
                    break;

                case E_Type_Techno_Capteur.CdTe:
                    a_RT_Data_Capteur.CorBasseLumiere = 0.0;
                    break;

                case E_Type_Techno_Capteur.CIS:
                    a_RT_Data_Capteur.CorBasseLumiere = 0.07;
                    break;

                case E_Type_Techno_Capteur.Mono_Cristallin:
                    a_RT_Data_Capteur.CorBasseLumiere = 0.07;
                    break;

                case E_Type_Techno_Capteur.Multi_Cristallin:
                    a_RT_Data_Capteur.CorBasseLumiere = 0.07;
                    break;

                case E_Type_Techno_Capteur.Autre:
                    a_RT_Data_Capteur.CorBasseLumiere = 0.07;
                    break;

                default:
                    throw new InputDataException("Le type de technologie de capteur photovoltaïque n'est pas reconnu", a_RT_Data_Capteur, "Type_Techno_Capteur");
            }
            double coef_reduc_solaire = 0.9;
            // The same 0.9 is held in coef_reduc_solaire for the U1 calculation below. Both must
            // change together.
            a_RT_Data_Capteur.CoefReducSolaire = 0.9; // 90%
            switch (a_RT_Data_Capteur.Type_Confinement)
            {
                case E_Coef_Confinement.Face_Arriere_Libre:
                    a_RT_Data_Capteur.Ct = 1;
                    break;

                case E_Coef_Confinement.Face_Arriere_Confine:
                    a_RT_Data_Capteur.Ct = 2;
                    break;

                case E_Coef_Confinement.Autre:
                    a_RT_Data_Capteur.Ct = 1.5;
                    break;

                default:
                    a_RT_Data_Capteur.Ct = 2;   // On garde le cas défavorable
                    break;
            }
            // *** Jeu de paramètre supposé double vitrage certifié selon NF EN 12975 appendix A
            a_RT_Data_Capteur.U2 = 5;
            a_RT_Data_Capteur.DeltaThetaCR = -13;
            a_RT_Data_Capteur.Fm = 0.97;

            // Calcul de Fr et F
            a_RT_Data_Capteur.Fr = (1 + Math.Cos(30 * m_Pi_Par_180)) / 2;
            a_RT_Data_Capteur.F = (1 + Math.Cos(a_RT_Data_Capteur.Beta * m_Pi_Par_180)) / 2;

            // Calcul du facteur de perte U1
            a_RT_Data_Capteur.U1 = (1 / a_RT_Data_Capteur.Ct) * (coef_reduc_solaire * 800 / (a_RT_Data_Capteur.NOCT - 20) - (a_RT_Data_Capteur.Fr * a_RT_Data_Capteur.U2 * (a_RT_Data_Capteur.NOCT - a_RT_Data_Capteur.DeltaThetaCR - 20) / (a_RT_Data_Capteur.NOCT - 20)));
        }
        #endregion
        #endregion

    }
}
