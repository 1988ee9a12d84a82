using RE2020.Extensions.Emetteur;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Emetteur_Froid
{
    /// <summary>
    /// Interface du moteur d'émetteur de calcul de froid
    /// </summary>
    public interface IMoteur_Emetteur_Froid : IMoteur_Emetteur
    {
        #region Properties
        /// <summary>
        /// Flag set by the host to tell the cooling emitter whether a fan is connected.
        /// </summary>
        bool Is_Fan_Connected { get; set; }
        #endregion
    }
}
