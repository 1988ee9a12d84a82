using RE2020.Extensions.EspaceTampon;
using System;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Distribution_Groupe
{
    /// <summary>
    /// Interface du moteur de distribution des groupes chauffage et froid
    /// </summary>
    public interface IMoteur_Distribution_Groupe : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        #region Properties


        /// <summary>
        /// Puissance réseau tuyauterie chauffage effective secondaire intergroupe
        /// </summary>
        double Phi_Sys_2nd { get; }
        /// <summary>
        /// Index de l'espace tampon associé à la distribution groupe chauffage
        /// </summary>
        int Id_Et { get; }
        #endregion

        #region Methods
        /// <summary>
        /// Initialisation des données du circuit de distribution groupe
        /// </summary>
        void Init();

        /// <summary>
        /// Méthode de construction du réseau tuyauterie chauffage secondaire intergroupe de distribution
        /// </summary>
        void Calcul_Reseau();
        #endregion
    }
}
