using System;
using System.IO;
using System.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.ComponentModel.Composition;
using Donnees = T5_Eaux_grises.T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data;

namespace T5_Eaux_grises
{
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_Eaux_grises.T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data")]
    internal partial class T5_Generateur_Thermodynamique_Elec_Eaux_grises : IMoteur_Generateur_Extension, IMoteur_Generateur_Thermodynamique, IMoteur_Service_ECS
    {
        /// <summary>
        /// Données techniques du générateur thermodynamique electrique eaux grises 
        /// </summary>
        internal T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data _Data;

        #region Calendriers
        /// <summary>
        ///Ibération du calendrier horaire, affichée en sortie sur l'IHM, pour l'affichage des résultats d'une 
        /// simulation en cours horaire
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> heure { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> mois { get; set; }
        /// <summary>
        /// Libération du calendrier journalier, affichée en sortie sur l'IHM, pour l'affichage des résultats d'une
        /// simulation en cours horaire
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> jour { get; set; }
        /// <summary>
        /// Libération du calendrier journalier numérique pour l'affichage des résultats d'une simulation en cours horaire
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_annee)]
        public ISortieMoteur<int> jour_annee { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Mode)]
        public ISortieMoteur<E_Mode_de_calcul> mode { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> theta_cw { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> tsimulation { get; set; }

        #endregion
        #region Constantes
        /// <summary>
        /// Constante de la masse volumique de l'eau en kg/l à 20°C
        /// </summary>
        internal const double rho_w = 1;
        /// <summary>
        /// Constance de la chaleur massique de l'eau en Wh/kg.K
        /// </summary>
        internal const double c_w = 1.163;
        /// <summary>
        /// Température de l'ambiance pélèvement dim en °C
        /// </summary>
        internal const double theta_amb = 20;
        /// <summary>
        /// Température de l'eau chaude soutirée en °C
        /// </summary>
        internal const double theta_uw = 40;
        #endregion

        #region IMoteur_Generateur_Extension

        /// <summary>
        /// constante nominale du procédé Eaux Grises
        /// </summary>
        public RT_Types_Energies Id_En_Gen { get { return RT_Types_Energies.Electricite; } }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.ECS; } }

        #endregion IMoteur_Generateur_Extension

        internal double V_puisage;//l
        internal System.IO.StreamWriter sw;
        internal double V_c = 0;
        public T5_Generateur_Thermodynamique_Elec_Eaux_grises()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }
        #region PROCEDURE SPECIFIQUE BELDAVIO - EAUX GRISES
        #region Variables d'entrée utilisateur
        /// <summary>
        /// Température ambiante dans la zone de soutirage du générateur considéré en °C
        /// </summary>
        public double Theta_amb { get; set; }

        #endregion

        #region VARIABLES EN SORTIE UTILISATEUR
        public double Phi_Rejet { get; private set; }

        public double Phi_vc { get; private set; }
        public double Pmax { get; private set; }
        public double Q_cons { get; private set; }
        /// <summary>
        /// Quantité d'électricité consommée par le Générateur Thermodynamique en [Wh]
        /// </summary>
        public double Q_fou { get; private set; }
        public double Qprelec { get { return 0; } }
        /// <summary>
        /// Pertes de chaleur thermique en [Wh]
        /// </summary>
        public double Qrest { get; set; }
        #endregion

        #region IMoteur_Generateur
        /// <summary>
        /// Source amont accessible par les générateurs
        /// </summary>
        public IMoteur_Source_Amont Source_Amont { get; set; }
        public double Taux_Charge { get; private set; }
        /// <summary>
        /// Température d'amont au moment du calcul en [°C]
        /// </summary>
        public double Theta_amont { get; set; }

        /// <summary>
        /// Energie électrique ou thermique consommée par les composants auxiliaires de production du Générateur [Wh]
        /// </summary>
        public double Waux_Am { get { return 0; } set { } }
 
        /// <summary>
        /// Energie électrique ou thermique consommée par les composants auxiliaires de distribution du Générateur [Wh]
        /// </summary>
        public double Waux_Pro { get { return C_pompe * m_LR; } }
        /// <summary>
        /// Données techniques du générateur
        /// </summary>
        public NORBEMEX_Data_Generateur Data
        {
            get { return _Data; }
            // The cast throws InvalidCastException if any other NORBEMEX_Data_Generateur
            // implementation is assigned, so only this module's data type may be set here.
            set { _Data = (T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data)value; }
        }


        #endregion

        #region IMoteur_Generateur_ECS

        /// <summary>
        /// Indique si le système est dédié pour le besoin (1) ou partagé avec les autres (0)
        /// </summary>
        public int IdEcs_Seul { get; set; }

        /// <summary>
        /// Puisssance nominale pour l'ECS en [W]
        /// </summary>
        public double Pn_Gen_Ecs { get; private set; }
        /// <summary>
        /// Quantité d'énergie consommée par le générateur en ECS
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        /// <summary>
        /// Coefficient d'énergie réduit sur eau chaude utilisée pour l'ECS
        /// </summary>
        public double R_fonctecs { get; private set; }



        #endregion

        #region paramètres du modèle utilisé pour le calcul PAC
        /// <summary>
        /// limite charge représentant le seuil du modulant en-dessous duquel la pac est arrêtée [-]
        /// </summary>
        double LRcontmin { get; set; }

        /// <summary>
        /// Coefficient de perte de charge dans le condenseur [-]
        /// </summary>
        double CCP_LRcontmin { get; set; }
        /// <summary>
        /// Coefficient entre le coefficient de performance d'un fonctionnement en charge partielle et un fonctionnement à pleine charge en [-]
        /// </summary>
        double m_COP_LR_net { get; set; }
        /// <summary>
        /// La consommation du compresseur par la PAC en fonctionnement charge partielle en [W]
        /// </summary>
        double m_Pcomp_LR { get; set; }

        double m_Pcompma { get; set; }
        /// <summary>
        /// La consommation du compresseur par la PAC en fonctionnement charge partielle à la limite de charge pour LR = LRcontmin en [W]
        /// </summary>

        double m_Pcomp_LRcontmin { get; set; }
        /// <summary>
        /// La consommation du compresseur et l’énergie auxiliaire absorbées par la PAC en fonctionnement charge partielle en [W]
        /// </summary>
        double m_Pabs_LR { get; set; }
        /// <summary>
        /// Le coefficient de performance de la pompe à chaleur en fonctionnement charge partielle 
        /// </summary>
        double m_COP_LR { get; set; }

        double Dfou0 { get; set; }
        double Deq { get; set; }
        /// <summary>
        /// La consommation du compresseur par la PAC en fonctionnement pleine charges en [W]
        /// </summary>
        double m_Pcomp_pc { get; set; }
        /// <summary>
        /// La puissance fournie par la PAC en charge partielle en [W]
        /// </summary>
        double m_Pfou_LR { get; set; }

        double m_LR { get; set; }
        /// <summary>
        /// La consommation de l'énergie auxiliaire absorbées par la PAC en fonctionnement charge partielle en [W]
        /// </summary>
        double m_Paux { get; set; }
        #endregion

        #region variables modele pac

        #region variables d'entrée déclarées dans le SI
        /// <summary>
        /// Fonctionnement du cycle marche arrêt ou du mode modulant 
        /// </summary>
        Donnees.E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }
        /// <summary>
        /// Rapport entre la consommation du compresseur par la PAC et l'énergie auxiliaire absorbées par la PAC à la limite de charge LRcontmin
        /// </summary>
        double Taux { get; set; }

        #endregion
        #region Calcul utilisé par le calcul pac

        /// <summary>
        /// Température d'entrée du condenseur en [°C]
        /// </summary>
        public double T_e_cond { get; set; }
        /// <summary>
        /// Température de sortie du condenseur en [°C]
        /// </summary>
        public double T_s_cond { get; set; }

        public double T_e_evap { get; set; }

        #endregion
        #region Variable de calcul intermédiaire
        internal int i_T_av_1 { get; set; }
        internal int i_T_av_2 { get; set; }
        internal int i_T_am_1 { get; set; }
        internal int i_T_am_2 { get; set; }


        internal double T_av_1 { get; set; }
        internal double T_av_2 { get; set; }
        internal double T_am_1 { get; set; }
        internal double T_am_2 { get; set; }
        internal double T_amont { get; set; }
        internal double T_depart { get; set; }
        internal double T_aval { get; set; }
        internal double Val_T_amont_16 { get; set; }
        internal double Val_T_amont_19 { get; set; }
        internal double Val_T_amont_22 { get; set; }
        internal double Val_T_aval_35 { get; set; }
        internal double Val_T_aval_45 { get; set; }
        internal double Val_T_aval_55 { get; set; }
        internal double Val_T_aval_65 { get; set; }
        internal double Cnnav_cop_55_45 { get; set; }
        internal double Cnnav_cop_65_45 { get; set; }
        internal double Cnnav_cop_35_45 { get; set; }
        internal double Cnnam_cop_16_19 { get; set; }
        internal double Cnnam_cop_22_19 { get; set; }
        internal double Cnnav_Pabs_55_45 { get; set; }
        internal double Cnnav_Pabs_65_45 { get; set; }
        internal double Cnnav_Pabs_35_45 { get; set; }
        internal double Cnnam_Pabs_16_19 { get; set; }
        internal double Cnnam_Pabs_22_19 { get; set; }

        internal double[,] ValECS { get; set; }
        internal double[,] ValPabs { get; set; }
        internal double[,] ValCOR { get; set; }
        internal double deltaT { get; set; }
        internal double N_PHX { get; set; }
        /// <summary>
        /// COP du modèle pompe à chaleur [-]
        /// </summary>
        public double COP_pc { get; private set; }
        /// <summary>
        /// Puissances électriques consommées et absorbées par le modèle PAC pour fournir une puissance P_fou pc en [W]
        /// </summary>
        public double Pabs_pc { get; private set; }
        /// <summary>
        /// Représente les puissances que la PAC peut fournir sans tenir compte des limites possibles des sources en [W]
        /// </summary>
        public double P_fou_pc_brut { get; private set; }
        /// <summary>
        /// coefficient de hausse du COP en fonction de la tempéraute amont
        /// </summary>
        public double C_Tam { get; private set; }

        /// <summary>
        /// coefficient de hausse du COP en fonction de la tempéraute aval
        /// </summary>
        public double C_Tav { get; private set; }

        public double aQrest { get; set; }
        /// <summary>
        /// Puissance fournie par la PAC, limitée par la source amont, en [W]
        /// </summary>
        public double P_fou_pc { get; private set; }
        /// <summary>
        /// Puissance de la pompe de circulation en [W]
        /// </summary>
        public double C_pompe { get; private set; }
        #endregion

        #endregion

        /// <summary>
        /// Initialisation des paramètres du modèle PAC et des tables de performances
        /// </summary>
        public void Initialise()
        {
            Deq = 0.5;
            Dfou0 = 26;

            // Soit les données entrées par l'utilisateur soit par défaut
            if (_Data.Statut_Fonct_Part == Donnees.E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                Fonctionnement_Compresseur = Donnees.E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur;
            else
                Fonctionnement_Compresseur = _Data.Fonctionnement_Compresseur;

            // In on/off cycling the threshold stays at 1, so any part load below full runs the
            // cycling branch in calcul_PAC.
            if (Fonctionnement_Compresseur == Donnees.E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                if (_Data.Statut_Fonctionnement_Continu == Donnees.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    LRcontmin = 0.4;
                    CCP_LRcontmin = 1;
                }
                else if (_Data.Statut_Fonctionnement_Continu == Donnees.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    // Justified values are penalised: the threshold rises by 0.05 and the
                    // coefficient is cut by 10 %.
                    LRcontmin = _Data.LRcontmin + 0.05;
                    CCP_LRcontmin = _Data.CCP_LRcontmin * 0.9;
                }
                else if (_Data.Statut_Fonctionnement_Continu == Donnees.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    LRcontmin = _Data.LRcontmin;
                    CCP_LRcontmin = _Data.CCP_LRcontmin;
                }
                else throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
            }
            else
            {
                // Cycle marche/arrêt
                LRcontmin = 1;
                CCP_LRcontmin = 1;
            }

            if (_Data.Statut_Taux == Donnees.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                Taux = 0.02;
            else if (_Data.Statut_Taux == Donnees.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                Taux = _Data.Taux * 1.1;
            else if (_Data.Statut_Taux == Donnees.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                Taux = _Data.Taux;
            else throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");

            ValPabs = new double[3, 4];
            ValECS = new double[3, 4];
            ValCOR = new double[3, 4];

            for (int i = 0; i < 3; i++)
            {
                for (int j = 0; j < 4; j++)
                {
                    // The source tables are stored column-first, so indices are swapped: row i is
                    // the inlet (amont) temperature 16, 19, 22 °C and column j the outlet (aval)
                    // temperature 35, 45, 55, 65 °C.
                    ValECS[i, j] = _Data.ValECS[j, i];
                    // La puissance absorbée est exprimée en kW en table
                    ValPabs[i, j] = _Data.ValPabs[j, i] * 1000;
                    ValCOR[i, j] = _Data.ValCOR[j, i];
                }
            }

            // Valeurs par défauts pour les écarts des températures entre les variantes
            Cnnav_cop_55_45 = 0.8;
            Cnnav_cop_65_45 = 0.6;
            Cnnav_cop_35_45 = 1.2;
            Cnnam_cop_16_19 = 0.9;
            Cnnam_cop_22_19 = 1.1;
            Cnnav_Pabs_55_45 = 0.9;
            Cnnav_Pabs_65_45 = 0.8;
            Cnnav_Pabs_35_45 = 1.1;
            Cnnam_Pabs_16_19 = 0.95;
            Cnnam_Pabs_22_19 = 1.05;

            // Températures des points de la table de performances
            Val_T_amont_16 = 16;
            Val_T_amont_19 = 19;
            Val_T_amont_22 = 22;
            Val_T_aval_35 = 35;
            Val_T_aval_45 = 45;
            Val_T_aval_55 = 55;
            Val_T_aval_65 = 65;

            // Choix données constructeur certifées
            if (_Data.Statut_donnees == Donnees.E_Ex_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {
                for (int n = 0; n < 3; n++)
                {
                    for (int o = 0; o < 4; o++)
                    {
                        // Points flagged with a ValCOR of 2 have their COP cut by 10 %, for
                        // example 3.2 becomes 2.88; other points are kept as entered.
                        if (ValCOR[n, o] == 2)
                            ValECS[n, o] = 0.9 * ValECS[n, o];
                    }
                }
            }

            // Choix données constructeur non certifiées
            if (_Data.Statut_donnees == Donnees.E_Ex_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
            {
                for (int n = 0; n < 3; n++)
                {
                    for (int o = 0; o < 4; o++)
                    {
                        // Without certified data the whole table is cleared, so every point except
                        // the pivot [1,1] is rebuilt from the default ratios below.
                        ValECS[n, o] = 0;
                        ValPabs[n, o] = 0;
                    }
                }

                // Le constructeur déclare sa valeur : le plus petit entre 0.8 * valeur pivot et 3.7
                if (_Data.Statut_val_pivot == Donnees.E_Val_Declaree_Defaut.Valeur_Declaree)
                    ValECS[1, 1] = Math.Min(0.8 * _Data.ValECS_pivot, 3.7);
                // la valeur par défaut 2.96
                else if (_Data.Statut_val_pivot == Donnees.E_Val_Declaree_Defaut.Valeur_Par_Defaut)
                    ValECS[1, 1] = 2.9600000000000004;

                // The pivot power is always taken from the declared value here, in kW converted to
                // W, even when the COP uses the default.
                ValPabs[1, 1] = _Data.ValPabs_pivot * 1000;
            }

            // Only empty points (exactly 0) on the 19 °C row are filled from the pivot at 45 °C,
            // so declared values are kept; with a pivot COP of 2.96, the 35 °C point becomes 2.96
            // × 1.2 = 3.552.
            if (ValECS[1, 0] == 0) ValECS[1, 0] = ValECS[1, 1] * Cnnav_cop_35_45;
            if (ValECS[1, 2] == 0) ValECS[1, 2] = ValECS[1, 1] * Cnnav_cop_55_45;
            if (ValECS[1, 3] == 0) ValECS[1, 3] = ValECS[1, 1] * Cnnav_cop_65_45;

            if (ValPabs[1, 0] == 0) ValPabs[1, 0] = ValPabs[1, 1] * Cnnav_Pabs_35_45;
            if (ValPabs[1, 2] == 0) ValPabs[1, 2] = ValPabs[1, 1] * Cnnav_Pabs_55_45;
            if (ValPabs[1, 3] == 0) ValPabs[1, 3] = ValPabs[1, 1] * Cnnav_Pabs_65_45;

            // The 16 °C and 22 °C rows are always overwritten from the 19 °C row, so any declared
            // values in rows 0 and 2 are lost; this must run after the 19 °C row is complete.
            for (int o = 0; o < 4; o++)
            {
                ValECS[0, o] = ValECS[1, o] * Cnnam_cop_16_19;
                ValECS[2, o] = ValECS[1, o] * Cnnam_cop_22_19;

                ValPabs[0, o] = ValPabs[1, o] * Cnnam_Pabs_16_19;
                ValPabs[2, o] = ValPabs[1, o] * Cnnam_Pabs_22_19;
            }

            // La puissance maximale dimensionnante du système
            Pmax = ValPabs[1, 1] * ValECS[1, 1];

            // Récupération de Paux
            m_Paux = Taux * ValPabs[1, 1];
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }

        public void Termine(object sender, EventArgs e)
        {
        }
        #endregion
    }
}
