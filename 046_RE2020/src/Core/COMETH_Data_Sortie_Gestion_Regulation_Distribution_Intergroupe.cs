/*
 * Holds regulation outputs for the primary distribution: for each time step, a dictionary from an
 * int key to a double ratio, plus the list of per-group secondary distribution outputs.
 */
using RE2020.GARTARADecoration;
using System.Collections.Generic;

namespace RE2020.Core
{
    [RentaRo_Type(Title = "Sortie de la gestion de la régulation du réseau de distribution primaire interne dans les bâtiments", Unit = "sans")]
    class COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe : COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe()
        {
            this.O_Rat_Bes_Gr = new Dictionary<int, double>[Cadenceur.Duree_Simul.Valeur];
            // Alloue a chaque dictionnaire.
            for (int i = 0; i < Cadenceur.Duree_Simul.Valeur; i++)
            {
                // A capacity of 0 means each step starts empty and grows only when a key is added.
                // Allocating every step lets writers add by key without null checks.
                this.O_Rat_Bes_Gr[i] = new Dictionary<int, double>(0);
            }
            this.Data_Sortie_Distribution_Collection = new List<COMETH_Data_Sortie_Distribution_Groupe>();
        }

        public Dictionary<int, double>[] O_Rat_Bes_Gr { get; set; }

        public List<COMETH_Data_Sortie_Distribution_Groupe> Data_Sortie_Distribution_Collection { get; set; }
    }
}
