/*
 * Contract for a source: read-only Id, settable Data, connected thermodynamic generators, and a
 * read-only power-calculation member.
 */
using System.Collections.Generic;

namespace RT2012.Extensions
{
    public interface IRT_Source_Amont
    {
        int Id { get;}

        IRT_Data_Source_Amont Data { get; set; }

        /// <summary>
        /// Being a settable List, callers can replace the whole collection or change its contents
        /// in place.
        /// </summary>
        List<IMoteur_Generateur_Thermodynamique > Generateurs_Thermodynamiques_connectes { get; set; }

        D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale { get; }
    }
}
