/*
 * Reseau_Chaleur generator record adding the B_ss, D_ss and Theta_prs values to the base
 * generator. It has no constructor logic.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Generateur_Reseau_Chaleur : COMETH_Data_Generateur
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_Reseau_Chaleur()
        {

        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public double B_ss { get; set; }
        public double D_ss { get; set; }
        public double Theta_prs { get; set; }

        /// <summary>
        /// Hides the base Id_Saisonnier_ECS. A value set through this type is not seen through a
        /// COMETH_Data_Generateur reference, and each property starts at Annuel.
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
    }
}
