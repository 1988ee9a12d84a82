using RE2020.Extensions.Constantes;
using RE2020.Extensions.Enums;
using RE2020.Extensions.EspaceTampon;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Distribution_Groupe_Froid
{
    /// <summary>
    /// Interface de la distribution du groupe froid
    /// </summary>
    public interface IMoteur_Distribution_Groupe_Froid : Distribution_Groupe.IMoteur_Distribution_Groupe, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        #region Properties
        /// <summary>
        /// Gestion et régulation du réseau primaire
        /// </summary>
        IMoteur_Gestion_Regulation_Groupe_Froid Gestion_Regulation_Froid { get; set; }

        /// <summary>
        /// Température minimale en sortie des émetteurs du groupe
        /// </summary>
        double Theta_Min_Fr { get; }

        /// <summary>
        /// Le calcul de distribution groupe froid est il connecté à une bouche de conduit
        /// </summary>
        bool IsConnectedToBoucheConduit { get; }

        #endregion
    }
}
