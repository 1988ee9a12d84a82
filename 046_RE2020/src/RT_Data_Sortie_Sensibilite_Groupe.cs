/*
 * Holds one group's sensitivity outputs as sixteen auto-implemented double properties for XML
 * output: the same eight quantities, once with the suffix _Tic and once with _DH.
 */
namespace RE2020
{
    public class RT_Data_Sortie_Sensibilite_Groupe : RT_Data_Sortie_Base
    {
        /// <summary>
        /// Unlike the building-level class, these start at 0.0, not NaN, so an unset value looks
        /// the same as a computed zero.
        /// </summary>
        public double Sw_Baies_Aug_Tic { get; set; }

        public double Sw_Baies_Dim_Tic { get; set; }

        public double Transm_Lum_Global_Tic { get; set; }

        public double Valeurs_U_Tic { get; set; }

        public double Valeurs_Usp_Uap_Tic { get; set; }

        public double Inertie_Tres_Legere_Tic { get; set; }

        public double Inertie_Tres_Lourde_Tic { get; set; }

        public double Puiss_Eclair_Locaux_Tic { get; set; }

        /// <summary>
        /// The DH block follows the Tic block name for name and in the same order.
        /// </summary>
        public double Sw_Baies_Aug_DH { get; set; }

        public double Sw_Baies_Dim_DH { get; set; }

        public double Transm_Lum_Global_DH { get; set; }

        public double Valeurs_U_DH { get; set; }

        public double Valeurs_Usp_Uap_DH { get; set; }

        public double Inertie_Tres_Legere_DH { get; set; }

        public double Inertie_Tres_Lourde_DH { get; set; }

        public double Puiss_Eclair_Locaux_DH { get; set; }
        public RT_Data_Sortie_Sensibilite_Groupe() : base()
        {
        }

        ~RT_Data_Sortie_Sensibilite_Groupe()
        {
        }

    }
}
