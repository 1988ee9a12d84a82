using RE2020.Extensions.Constantes;
using RE2020.Extensions.Distribution_Groupe_Chaud;
using RE2020.Extensions.Enums;
using RE2020.Extensions.EspaceTampon;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Distribution_Intergroupe_Chaud
{
    /// <summary>
    /// Interface du moteur du calcul d'une distribution intergroupe chauffage
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe_Chaud : Distribution_Intergroupe.IMoteur_Distribution_Intergroupe, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        #region Properties
        /// <summary>
        /// Marqueur pointant sur la gestion et régulation du réseau intergroupe primaire chauffage
        /// </summary>
        IMoteur_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get; set; }

        /// <summary>
        /// Autorisation de chauffage effective
        /// </summary>
        int Aut_Ch_Eff { get; set; }
        #endregion

        #region Methods
        /// <summary>
        /// Initialisation des données du réseau intergroupe primaire chauffage
        /// </summary>
        void Init();
        #endregion
    }
}
