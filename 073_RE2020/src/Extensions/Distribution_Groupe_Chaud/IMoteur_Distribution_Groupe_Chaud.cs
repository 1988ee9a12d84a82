using RE2020.Extensions.Constantes;
using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Enums;
using RE2020.Extensions.EspaceTampon;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Distribution_Groupe_Chaud
{
    /// <summary>
    /// Interface de la distribution du groupe chauffage
    /// </summary>
    public interface IMoteur_Distribution_Groupe_Chaud : Distribution_Groupe.IMoteur_Distribution_Groupe, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        #region Properties

        /// <summary>
        /// Gestion et régulation du groupe chauffage
        /// </summary>
        IMoteur_Gestion_Regulation_Groupe_Chaud Gestion_Regulation_Chaud { get;set;}
        /// <summary>
        /// Le calcul de distribution groupe de chauffage est il connecté à une bouche de conduit
        /// </summary>
        bool IsConnectedToBoucheConduit { get; }
        /// <summary>
        /// Température max en sortie des collecteurs du groupe
        /// </summary>
        double Theta_Max_Ch { get; }

        #endregion
    }
}
