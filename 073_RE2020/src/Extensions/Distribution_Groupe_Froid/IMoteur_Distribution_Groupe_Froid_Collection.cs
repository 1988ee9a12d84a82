using RE2020.Extensions.Distribution_Intergroupe;
using System.Collections.Generic;

namespace RE2020.Extensions.Distribution_Groupe_Froid
{
    /// <summary>
    /// Interface des listes des moteurs de distribution groupe secondaire froid
    /// </summary>
    public interface IMoteur_Distribution_Groupe_Froid_Collection : IList<IMoteur_Distribution_Groupe_Froid>
    {
        #region Properties

        /// <summary>
        /// Température min en sortie des collecteurs du groupe parmi les groupes reliés au réseau intergroupe primaire
        /// </summary>
        double Theta_Min_Fr { get; }
        #endregion

        #region Methods
        /// <summary>
        /// Initialisation des données du réseau intergroupe primaire froid
        /// </summary>
        void Init();

        /// <summary>
        /// Calcul des ratios de repartition surfaciques des groupes
        /// </summary>
        /// <param name="a_Rat_Surf_Gr">Ratio surfacique par groupe</param>
        /// <param name="a_Rat_Surf_Dess_Gr">Ratio surfacique desservie par groupe</param>
        /// <param name="a_Adess"></param>
        void Calcul_Ratio_Repartition_Surfaciques(Dictionary<int, double> a_Rat_Surf_Gr, Dictionary<int, double> a_Rat_Surf_Dess_Gr, double a_Adess);

        /// <summary>
        /// Lancement du calcul du réseau de distribution intergroupe tuyauterie froid
        /// </summary>
        void Run(IMoteur_Gestion_Regulation_Intergroupe a_Ges_Reg_Dis_Intergpe);


        #endregion
    }
}
