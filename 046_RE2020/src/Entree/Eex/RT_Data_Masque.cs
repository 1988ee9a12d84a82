/*
 * Abstract base that the mask data classes derive from; it adds no members beyond its base class
 * and the mask interface it implements.
 */
using System;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using RE2020.Extensions;

namespace RE2020.Entree.Eex
{
    /// <summary>
    /// Classe abstraite d'informations sur les masques
    /// </summary>
    [Guid("3BE30F69-0EAE-4a5e-858A-6E3CCD6DA653")]
    public abstract class RT_Data_Masque : RT_Data_Objet_Base, RE2020.Extensions.PlugOut.IRT_Data_Masque 
    {
        #region Constructeur / Destructeur
        /// <summary>
        /// Protected, so only derived mask classes construct it.
        /// </summary>
        protected RT_Data_Masque() { }
        #endregion
    }
}
