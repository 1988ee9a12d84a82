/*
 * Holds one scalar output for an opaque wall, O_Bther, as a single value rather than a time
 * series; it stays 0 until a caller sets it.
 */
using RE2020.GARTARADecoration;

namespace RE2020.Core
{
    /// <summary>
    /// Récupération des sorties COMETH pour paroi opaque.
    /// </summary>
    [RentaRo_Type(Title = "Sortie de la paroi opaque pour les calculs de flux dynamique", Unit = "W")]
    class COMETH_Data_Sortie_Paroi_Opaque : COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Paroi_Opaque()
        {
            var dureeSimu = Cadenceur.Duree_Simul.Valeur;
        }

        public double O_Bther { get; set; }

    }

}
