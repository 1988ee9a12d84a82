using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace T5_Eaux_grises
{
    sealed internal class T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data : NORBEMEX_Data_Generateur
    {
        public double Rdim;
        public double Qsens;
        #region déclaration nombre décimal pour calcul
        /// <summary>
        /// SEUIL utilisé pour toute comparaison avec zéro
        /// </summary>
        public double m_E = 0.000000001;
        /// <summary>
        /// PI = CNN_S_PI Constante de la valeur de PI 
        /// </summary>
        public double m_PI = Math.PI;
        #endregion

        #region choix du statut fonctmt part

        public E_Valeur_Declaree_Defaut Statut_Fonct_Part { get; set; }
        #endregion

        #region Choix du statut de la puissance à LRcontmin
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }

        #endregion

        #region Fonctionnement du compresseur. 1 pour cycle marche/arret 2: modulant (cycle comp continu
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }
        #endregion

        #region rapport entre la consommation du comp et l'energie aux
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }
        #endregion


        #region Données constructeurs
        /// <summary>
        /// Valeurs pivot à (16C,35C)
        /// </summary>
        public double ValPabs_pivot { get; set; }

        /// <summary>
        /// COP ECS des valeurs pivot à (16C,35C)
        /// </summary>
        public double ValECS_pivot { get; set; }
        #endregion
        #region Paramètres nécessaires au calcul des pertes en cascades
        /// <summary>
        /// Limite d'emploi
        /// </summary> 
        public TypeLimiteEmploi LimiteEmploi { get; set; }

        /// <summary>
        /// Consommation des auxiliaires en heure de semaine ou en heure de semaine et de weekend
        /// </summary>
        public double Ppompe { get; set; }
        #endregion

        #region dommaine de fonctionnement des sources inconnu
        /// <summary>
        /// Limite d'utilisation en température
        /// </summary>
        public E_Lim_T Lim_Theta { get; set; }
        #endregion

        #region limite de charge represenant le seouil du modulant
        /// <summary>
        /// This is the declared compressor part-load threshold; Initialise adds 0.05 to it when it
        /// is only justified.
        /// </summary>
        public double LRcontmin { set; get; }
        #endregion

        #region coefficients de pertes de charges dans le condenseur
        public double CCP_LRcontmin { get; set; }
        #endregion

        #region

        /// <summary>
        /// Température minimum en dessous de laquelle le système est désactivé en [°C]
        /// </summary>
        public int Theta_min_am { get; set; }

        /// <summary>
        /// Température maximum au dessus de laquelle le système est désactivé en [°C]
        /// </summary>
        public int Theta_max_av { get; set; }
        #endregion
        #region valeurs données et justifiées
       
        public double Taux { get; set; }
        #endregion
        #region Statut des données. A->pas de dnnées, certifiées ou mesurées. B-> données certifiées ou mesurées
        public E_Ex_Valeur_Certifiee Statut_donnees { get; set; }
        #endregion
        #region déclaration valeurs pivot
        public  E_Val_Declaree_Defaut Statut_val_pivot { get; set; }
        #endregion

        #region Données utilisateurs
        /// <summary>
        /// Température maximale d'eau
        /// </summary>
        public int theta_eau_chaude_max { get; private set; } = 71;

  

        #endregion

        #region variables d'etats
        /// <summary>
        /// Variable d'état indiquant si le mode de calcul batiment dépend des usages (false/PAR_DEFAUT) ou des journées type (true/DT)
        /// pour une simulation en cours
        /// </summary>
        public E_Mode_de_calcul bEtat_mode { get; private set; }
        #endregion

        #region gestion des valeurs pivots

        /// <summary>
        /// Valeur prise si la certification des données est supérieur à 0, soit ici la valeur pivot à 16°C
        /// </summary>
        public double[,] ValECS { get; set; }
        /// <summary>
        /// The power table is given in kW and indexed as [outlet, inlet]; Initialise transposes it
        /// and converts it to W.
        /// </summary>
        public double[,] ValPabs { get; set; }
        /// <summary>
        /// These are per-point flags; a value of 2 makes Initialise cut the matching COP by 10 %.
        /// </summary>
        public double[,] ValCOR { get; set; }
        public double N_PHX { get; set; }
        #endregion

        #region données utilisateurs configuration simulation
        /// <summary>
        /// Nombre de suppositions des coefficients de pertes de charges dans l'accumulateur
        /// </summary>
        int NIt { get; set; }

        #endregion
        #region enum
        public enum E_Fonctionnement_Compresseur
        {

            Fonctionnement_cycle_marche_arret_compresseur = 0,
            Fonctionnement_mode_continu_compresseur = 1
        }

        public enum E_Valeur_Declaree_Defaut
        {
            Valeur_Declaree,
            Valeur_Par_Defaut
        }

        /// <summary>
        /// Initialise branches on each member and throws for any other value cast into this enum.
        /// </summary>
        public enum E_Valeur_Certifie_Justifiee_Defaut
        {
            Valeur_Certifiee,
            Valeur_Justifiee,
            Valeur_Par_Defaut
        }

        public enum E_Ex_Valeur_Certifiee
        {
            Aucune_Val_Per_Certifiee_ou_Mesuree,
            Val_Perf_Certifiee_ou_Mesuree
        }

        public enum E_Val_Declaree_Defaut
        {
            Valeur_Declaree,
            Valeur_Par_Defaut
        }

        /// <summary>
        /// This selects whether one bound out of range is enough to stop the pump, or whether both
        /// must be out of range.
        /// </summary>
        public enum E_Lim_T
        {
            Pas_de_limite,
            Limite_sur_Tmax_ou_Tmin,
            Limite_sur_Tmax_et_Tmin
        }

        #endregion

        #region les Variables de sorties 
        public double m_Pfou_LR { get; set; }
        public double Q_cons { get; set; }
        public double m_Paux { get; set; }
        public E_Val_Declaree_Defaut Val_Declaree_Defaut { get; set; }

        #endregion
    }
}
