/*
 * Reversible thermodynamic generator record that adds only Id_Groupe to the base generator. Unlike
 * the other thermodynamic types shown, it implements no extra interface.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Generateur_Thermodynamique_Reversible : COMETH_Data_Generateur
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_Thermodynamique_Reversible()
        {

        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public int Id_Groupe { get; set; }
    }
}
