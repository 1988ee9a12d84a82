using System;
using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// Gestion des masques pour les ponts thermiques linéaires, les parois opaques, et les espaces tampons.
    /// </summary>
    public interface IMoteur_Masque_Collection: IList<IMoteur_Masque>
    {
        /// <summary>
        /// Settable. Assigning a new list replaces every mask-index entry held so far.
        /// </summary>
        List<int> Mat_Mask_Data { get; set; }

        /// <summary>
        /// Retourne l'indice du masque dans la collection
        /// </summary>
        /// <param name="aIndex">Index du masque</param>
        /// <returns>Indice dans la collection (-1 si non trouve)</returns>
        int Get_indice(int aIndex);
        /// <summary>
        /// Two overloads so that both arrays and lists can be appended. Their element type must
        /// match that of Mat_Mask_Data.
        /// </summary>
        void Add_Mat_Masque(int[] aMat);
        void Add_Mat_Masque(List<int> aMat);
    }
}
