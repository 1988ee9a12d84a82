namespace RE2020
{
    public interface IMoteur_Paroi_Ext_Espace_Tampon
    {
        /// <summary>
        /// Writable so that IMoteur_Masque can store the attenuation coefficients it computes for
        /// this wall.
        /// </summary>
        double FfDir { get; set; }
        double FfDiff { get; set; }
        int Index { get; }
        /// <summary>
        /// Array of integers. Its length is set by the implementation and is not fixed by this
        /// contract.
        /// </summary>
        int[] Id_Mas { get; }
        int Id_Ori { get; }
        double Rouv_max { get; }
        double Swe_ap { get; }
        double Swe_sp { get; }
        double Tle_ap { get; }
        double Tle_sp { get; }
        double Uue { get; }

        /// <summary>
        /// Aue : surface effective d'échange de la paroi externe
        /// </summary>
        double Aue { get; }

        /// <summary>
        /// Isr : flux solaire incident global
        /// </summary>
        double Isr { get; }

        /// <summary>
        /// Etp : quantité de chaleur recédée à un bilan radiatif nul
        /// </summary>
        double Etp { get; }

        /// <summary>
        /// Returns the value, while Calcul_Etp returns nothing and its result is read through Etp.
        /// </summary>
        double Calcul_Isr();
        void Calcul_Etp();
    }
}
