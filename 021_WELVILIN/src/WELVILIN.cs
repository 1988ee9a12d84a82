using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Groupe_ECS;

namespace WELVILIN
{
    /// <summary>
    /// Classe du moteur d'un système ECS individuel avec production pompe à chaleur, appoint électrique et ballon de stockage
    /// </summary>
    [Export(typeof(RT2012.Extensions.Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS_Extension))]
    [ExportMetadata("DataType", "WELVILIN.WELVILIN_Data")]
    public class WELVILIN : IMoteur_Distribution_Intergroupe_ECS_Extension
    {
        #region Constantes
        internal const Double theta_amb = 20.0;        
        #endregion

        #region Statiques

        #region Données
        private WELVILIN_Data _Data;
        #endregion

        #region Variables
        internal Double aTheta_Retour_Prim_e;   // [°C]
        internal Double aTheta_Depart_Prim_e;   // [°C] Tdep,p
        internal Double Theta_Max;              // [°C] Temperature max de Departp parmi les theta2 des systèmes secondaires
        #endregion

        #endregion
        #region Entrées Climat

        /// <summary>
        /// Climat → Temperature de l'air exterieur [°C]
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<Double> Theta_ext { get; set; }
        /// <summary>
        /// Climat -> Température de l'eau wc [°C]
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<Double> theta_cw { get; set; }
        /// <summary>
        /// Calendrier -> Heure légale
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<Int32> h_leg { get; set; }

#endregion

        #region IMoteur_Distribution_Intergroupe_ECS_Extension Membres

        /// <summary>
        /// The setter casts, so it throws InvalidCastException for any data object other than
        /// WELVILIN_Data.
        /// </summary>
        NORBEMEX_Data_Distribution_Intergroupe_ECS IMoteur_Distribution_Intergroupe_ECS_Extension.Data
        {
            get { return _Data; }
            set { _Data = (WELVILIN_Data)value; }
        }

        #endregion

        #region IMoteur_Distribution_Intergroupe_ECS Membres
        /// <summary>
        /// Index [Transmis à l'entrée de l'extension en fonction de son ordre dans le xml]
        /// </summary>
        public Int32 Index
        {
            get { return _Data.Index; }
            set { _Data.Index = value; }
        }

        /// <summary>
        /// Type de ventilation e
        /// </summary>
        public Double Adess_e { get; set; }

        /// <summary>
        /// Gestion Second_e des groupes terminaux
        /// </summary>
        public IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection { get; set; }

        /// <summary>
        /// Identifiant des énergies de l'enclos
        /// </summary>
        public Int32 Id_Et { get; set; }

        /// <summary>
        /// Liste des numéros de groupes de l'intergroupe [Transmis à l'entrée de l'extension en fonction de l'intergroupe auquel appartient le mode de génération]
        /// </summary>
        public List<Int32> List_Gr { get; set; }

        /// <summary>
        /// PHI,Sys_Prim_ECS
        /// </summary>
        public Double Phi_Sys_Prim_Ecs { get; private set; }

        /// <summary>
        /// Dictionnaire contenant les rations des besoins ECS par groupe
        /// Key : Numéro de groupe d'ECS
        /// Value : Ratio des besoins ECS du groupe relatif au total Intergroupe 
        /// </summary>
        public Dictionary<Int32, Double> Rat_Bes_Gr_Ecs { get; set; }
        /// <summary>
        /// Dictionnaire contenant les rations des surfaces ECS par groupe
        /// Key : Numéro de groupe d'ECS
        /// Value : Ratio des surfaces ECS du groupe relatif au total Intergroupe 
        /// </summary>
        public Dictionary<Int32, Double> Rat_Surf_Gr_Ecs { get; set; }
        public Double Sum_Agr_e { get; set; }

        /// <summary>
        /// Waux,e [Wh]
        /// </summary>
        public Double W_aux_e { get; private set; }
        /// <summary>
        /// Wgen,e [Wh]
        /// </summary>
        public Double W_rechauf_e { get; private set; }

        /// <summary>
        /// Indicateur de fonctionnement de l'intergroupe sur le pas de temps (1 = actif)
        /// </summary>
        public Int32 id_encl_e { get; private set; }
        /// <summary>
        /// Phi,pertes de chaleur réseau hors volume chauffé [W]
        /// </summary>
        public Double phi_pertes_hvc_prim_e { get; private set; }

        /// <summary>
        /// Phi,pertes de chaleur réseau volume chauffé
        /// </summary>
        public Double phi_pertes_vc_prim_e { get; private set; }
        /// <summary>
        /// // theta_moy_prim_e,e réseau
        /// </summary>
        public Double theta_moy_prim_e { get; private set; }

        /// <summary>
        /// Coefficient b de réduction de température pour les Auxiliaires [-]
        /// </summary>
        public Double B2nd { get { return _Data.b; } set { _Data.b = value; } }

        #endregion

        #region Méthodes

        /// <summary>
        /// Calcul_Theta_moy_prim_e
        /// Fonction : //Calcul의 "theta_moy_prim_e"
        /// </summary>
        /// <param name="aTheta_Depart_Prim_e">Température d'alimentation du réseau [ACS]</param>
        /// <remarques>VBA method = Public Sub Calcul_Theta_moy_prim_e(a_Theta_Depart_Prim_e As Double)</remarques>
        public void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e)
        {
            // Return is always 5 K below supply; e.g. a 60 °C supply gives 55 °C return and a 57.5
            // °C mean.
            aTheta_Retour_Prim_e = aTheta_Depart_Prim_e - 5;
            theta_moy_prim_e = (aTheta_Retour_Prim_e + aTheta_Depart_Prim_e) / 2;
        }

        /// <summary>
        /// Méthode d'initialisation
        /// </summary>
        public void Init()
        {
        }

        /// <summary>
        /// Méthode appelé à chaque itération.
        /// </summary>
        public void Run()
        {
            #region Calcul du nombre miminimum d'heures d'activités des auxiliaires sur la base des horaires d'utilisation de l'intergroupe (ACS)

            // Active if any secondary group draws at this legal hour. An empty collection leaves
            // id_encl_e at its previous value.
            for (Int32 i = 0; i < Dist_Second_ECS_Collection.Count; i++)
            {
                if (Dist_Second_ECS_Collection[i].i_ecs[h_leg.Valeur] > 0)
                {
                    id_encl_e = 1;
                    break;
                }
                else
                    id_encl_e = 0;
            }

            #endregion

            #region Ecs : Consommations Rechauffage et Auxiliaires

            #region pertes de tuyauteries || Rem : le parametre 'C23 = Yradiateur' n'est actuellement pas pris en compte
            // Pertes Linéaires R&B + Phi,pertes de chaleur réseau [W] // rem : adjacente veut dire que les tuyaux sont dans le volume chauffé
            phi_pertes_vc_prim_e = _Data.Uprim_e * _Data.Lvc_prim_bcl_e * (theta_moy_prim_e - theta_amb) * id_encl_e; // Formule 9
            // Pertes Linéaires HVC             
            phi_pertes_hvc_prim_e = _Data.Uprim_e * _Data.Lhvc_prim_bcl_e * id_encl_e * (theta_moy_prim_e - (theta_amb + B2nd * (this.Theta_ext.Valeur - theta_amb))); // Formule 10
            #endregion

            #region charge et decharge du ballon

            // The pipe losses are passed as the tank's hourly demand, and the return temperature
            // serves as the incoming temperature.
            W_rechauf_e = _Data.prod_stockage.Run(phi_pertes_vc_prim_e + phi_pertes_hvc_prim_e, aTheta_Retour_Prim_e, theta_cw.Valeur, Theta_ext.Valeur, Theta_Max, h_leg.Valeur, B2nd, _Data.prod_stockage.ballon_sto.theta_ambiant);
            // Ajout des consommations des auxiliaires du generateur
            W_rechauf_e += _Data.prod_stockage.gen_pac.Wauxpro;
            #endregion

            #region Consommation des auxiliaires  /* 순환펌프에 대한 아이디어는 ALL ELECTRIC 기본 버전에서 직접 가져옴 (Distribution_Intergroupe_ECS_AllElectric 문서 참조) */

            //Waux,e 순환펌프 에너지사용[Wh] / 우리는 항상 순확펌프를 통해 에너지를 보내는 상황을 가정함
            if (_Data.Type_gest_circ_e == 1) // 순환펌프의 제어형식이 완전폐쇄형이면
            {
                if (id_encl_e == 1) // 유효한 Enclos에 있으면 
                    W_aux_e = _Data.P_circ_e;
                else
                    W_aux_e = 0.0;
            }
            else // 그렇지 않으면  
            {
                if (id_encl_e == 1)
                {
                    W_aux_e = _Data.P_circ_e;
                }
                else
                {
                    W_aux_e = _Data.P_circ_e;
                }
            }
            #endregion            
            // Back-up recoverable losses plus each secondary group's losses.
            Phi_Sys_Prim_Ecs = _Data.prod_stockage.gen_EJ.Qrest;
            for (int gr = 0; gr < Dist_Second_ECS_Collection.Count; gr++)
            {
                Phi_Sys_Prim_Ecs = Phi_Sys_Prim_Ecs + Dist_Second_ECS_Collection[gr].Phi_Sys_2nd_Ecs;
            }

            #endregion
        }

        /// <summary>
        /// Evenement n'ouvelle heure à propager sur un générateur
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Starting from 0 means supply falls to 0 °C if there are no groups or all of them are
            // at or below zero.
            aTheta_Depart_Prim_e = 0.0;
            for (Int32 i = 0; i < Dist_Second_ECS_Collection.Count; i++)
            {
                if (Dist_Second_ECS_Collection[i].theta_2nd_e > aTheta_Depart_Prim_e)
                    aTheta_Depart_Prim_e = Dist_Second_ECS_Collection[i].theta_2nd_e;
            }

            Theta_Max = aTheta_Depart_Prim_e;

            Calcul_Theta_moy_prim_e(aTheta_Depart_Prim_e);

            // Must follow the supply temperature update so the tank's ambient and hourly state are
            // set before Run.
            _Data.prod_stockage.Initonnewhour(_Data.Due, Theta_ext.Valeur, _Data.b_et);
        }

        /// <summary>
        /// Méthode d'initialisation ou de réinitialisation des variables d'état et de sorties de l'élément de système.
        /// </summary>
        public void Initialise()
        {
            _Data.prod_stockage.Initialize();
        }

        /// <summary>
        /// Méthode appelée à la fin du processus de calcul d'un mode de génération de type séparé.
        /// </summary>
        /// <param name="sender">Générateur ayant envoyé l'information de fin de processus de calcul.</param>
        /// <param name="e"></param>
        public void Termine(object sender, EventArgs e)
        { }
        #endregion

    }
}
