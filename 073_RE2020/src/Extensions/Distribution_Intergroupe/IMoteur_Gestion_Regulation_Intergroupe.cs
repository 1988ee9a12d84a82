using System.Collections.Generic;

namespace RE2020.Extensions.Distribution_Intergroupe
{
    /// <summary>
    /// Interface de la gestion et régulation des moteurs de distribution intergroupe chauffage et ECS
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Intergroupe
    {
        #region Properties

        /// <summary>
        /// Ratio de charge du circuit primaire de distribution intergroupe
        /// somme des longueurs aériennes des tronçons primaire de distribution intergroupe, exprimés en produit Agr(m) * U (en W/K)
        /// </summary>
        double Sum_Agr_Prim { get; set; }

        /// <summary>
        /// Surface tertiaire desservie chauffé
        /// </summary>
        double Adess { get; set; }

        /// <summary>
        /// Ratio surfacique des groupes desservies par le circuit primaire (ex. Ah(i)/Ad)
        /// </summary>
        Dictionary<int, double> Rat_Surf_Gr { get; set; }

        /// <summary>
        /// Ratio surfacique des groupes desservies par le circuit primaire (ex. Ah(i)/Ad)
        /// </summary>
        Dictionary<int, double> Rat_Surf_Dess_Gr { get; set; }

        /// <summary>
        /// Ratio des besoins des groupes desservies par le circuit primaire (ex. Bech(i)/Bdesch)
        /// </summary>
        Dictionary<int, double> Rat_Bes_Gr { get; set; }

        /// <summary>
        /// Besoins des groupes chauffage secondaires connectés au réseau intergroupe de distribution
        /// </summary>
        double Phi_ds_req { get; set; }
        /// <summary>
        /// Besoins résiduel à couvrir par le réseau de distribution intergroupe primaire
        /// </summary>
        double Qresid { get; set; }
        /// <summary>
        /// Besoins transmis au système de production en incluant les pertes de distribution sur le réseau primaire
        /// </summary>
        double Qtot_Req { get; set; }
        /// <summary>
        /// Besoins nominaux à couvrir par le réseau de distribution intergroupe primaire
        /// </summary>
        double Qnom { get; set; }
        /// <summary>
        /// Température de depart du réseau intergroupe primaire
        /// </summary>
        double Theta_Depart { get; set; }
        /// <summary>
        /// Taux de correction des pertes liées à l’intermittence de fonctionnement que propose le circuit primaire
        /// </summary>
        double Mod_pertes { get; set; }
        /// <summary>
        /// Correction consécutive à la fonction du circuit primaire
        /// </summary>
        int Delta_Fonc { get; set; }

        /// <summary>
        /// Température de mélange possible en cascade des branches secondaires sur l’air de soufflage en fonction de leur impact sur le réseau primaire (relance, absence de relance ou ventilation hygiénique seule)
        /// </summary>
        double Theta_air_aval_eq { get; }
        #endregion

        #region Methods

        /// <summary>
        /// Initialisation des Ratios de repartition
        /// </summary>
        void Init();
        #endregion
    }
}
