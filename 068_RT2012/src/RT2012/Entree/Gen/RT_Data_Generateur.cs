using RT2012.Extensions;
using System.Runtime.InteropServices;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Classe pour les données d'entrée du thermique relatives à un générateur
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Generateur")]
    public abstract class RT_Data_Generateur : RT_Data_Objet_Base, IRT_Data_Generateur
    {
        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        protected RT_Data_Generateur()
        {
        }

        /// <summary>
        /// Propriete donnant le nombre de copie des générateurs
        /// </summary>
        public abstract int Rdim { get; set; }
    }
}
