/*
 * Holds elevator output results: scalar totals plus one O_Pcab value per simulation step.
 */
namespace RE2020.Core
{
    /// <summary>
    /// Classe de données de sortie pour un ascenseur
    /// </summary>
    internal class COMETH_Data_Sortie_Ascenseur : COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Ascenseur()
        {
            // The length is read from Cadenceur.Duree_Simul.Valeur at construction, so the array
            // keeps that size even if the duration changes later.
            O_Pcab = new double[Cadenceur.Duree_Simul.Valeur];
        }

        #region NORBEMEX_Ascenseur_Sortie Membres

        public double O_Eti { get; set; }
        public double O_Etm { get; set; }
        public double O_Etot { get; set; }
        public double O_Emoy { get; set; }
        public double O_Tmobh { get; set; }
        public double O_Ndem { get; set; }
        public double[] O_Pcab { get; set; }

        #endregion
    }
}
