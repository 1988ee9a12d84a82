/*
 * Holds the inputs for one opaque wall, exposed through NORBEMEX_Data_Paroi_Opaque. These are two
 * angles, an orientation id, yearly and summer surface values, an array of Id_Mas ids, a
 * vegetation flag, simulation bounds, an inclination type and Uk_Beta. All are auto-properties
 * with no checks.
 */
namespace RE2020.Core
{
    using RE2020.Core.Engine;

    internal class COMETH_Data_Paroi_Opaque : COMETH_Data_Input_Base, NORBEMEX_Data_Paroi_Opaque
    {
        public COMETH_Data_Paroi_Opaque()
        {
            this.m_Name = "Paroi_Opaque";
        }

        public double Alpha { get; set; }

        public double Beta { get; set; }

        public int Id_Ori { get; set; }

        public double Ak { get; set; }

        public double Sfk_annee { get; set; }

        public double Sfk_ete { get; set; }

        /// <summary>
        /// Starts null; no array is allocated here.
        /// </summary>
        public int[] Id_Mas { get; set; }

        public double Sf_Vk_annee { get; set; }

        public double Sf_Vk_ete { get; set; }

        public bool Is_Vegetalise { get; set; }

        public int T_Simul_Deb_V { get; set; }

        public int T_Simul_Fin_V { get; set; }

        public E_Type_Paroi_Inclk Type_Paroi_Inclk { get; set; }

        public double Uk_Beta { get; set; }

        public int Id_Et { get; set; }
    }
}
