using RT2012.Extensions;

namespace COMETH.Data.Entree.Ven.Data_Puits_Climatique
{
    /// <summary>
    /// Input data for an earth-air well. It describes the ducts, the soil depth and the by-pass
    /// setpoints.
    /// </summary>
    public class COMETH_Data_Puits_Climatique
        : COMETH_Data_Input_Base, NORBEMEX_Puits_Climatique, IObjetBase
    {
        #region Hacks
        public COMETH_Data_Puits_Climatique()
        {
            m_Name = "puits_climatique";
        }
        #endregion

        /// <summary>
        /// [°C] Température d'air entrant dans le puit
        /// climatique
        /// </summary>
        public double Tair_in { get; set; }

        /// <summary>
        /// [m3/s] Valeur du débit d'air dans le puit climatique
        /// (issue des consommations de ventilation du projet)
        /// </summary>
        public double m_air { get; set; }

        /// <summary>
        /// [-] Nombre de canalisations
        /// </summary>
        public double n_d { get; set; }

        /// <summary>
        /// [m] Profondeur d’enfouissement
        /// du forage à partir du niveau du sol
        /// </summary>
        public double Z { get; set; }

        /// <summary>
        /// [m] Longueur de la canalisation du puits climatique
        /// </summary>
        public double L { get; set; }

        /// <summary>
        /// [m] Diamètre intérieur d'une canalisation du puits climatique
        /// </summary>
        public double d_i { get; set; }

        /// <summary>
        /// [m] Epaisseur de chaque tube les composant
        /// </summary>
        public double e_p { get; set; }

        /// <summary>
        /// [W/(m.K)] Conductivité du tube
        /// </summary>
        public double Lamda_tube { get; set; }

        /// <summary>
        /// [-] Gradient Géothermique du sol au niveau du puits climatique
        /// </summary>
        public double gm { get; set; }

        /// <summary>
        /// Présence ou non d’un by-pass dans le puits climatique
        /// </summary>
        public int Is_ByPassed { get; set; }

        /// <summary>
        /// [°C] Température de consigne du by-pass en période d'hiver  
        /// </summary>
        public double T_ext_bp_hiver { get; set; }
        /// <summary>
        /// [°C] Température de consigne intérieure du by-pass en période d'hiver  
        /// </summary>
        public double T_int_bp_hiver { get; set; }

        /// <summary>
        /// [°C] Température de consigne du by-pass en période d'été  
        /// </summary>
        public double T_ext_bp_ete { get; set; }
        /// <summary>
        /// [°C] Température de consigne intérieure du by-pass en période d'été  
        /// </summary>
        public double T_int_bp_ete { get; set; }

    }

    /// <summary>
    /// Holds the interface type, so any NORBEMEX_Puits_Climatique implementation can be stored in
    /// it.
    /// </summary>
    public class COMETH_Data_Puits_Climatique_Collection
        : COMETH_Data_Base_Collection<NORBEMEX_Puits_Climatique>
    {
        #region Hacks

        public COMETH_Data_Puits_Climatique_Collection()
        { }
        #endregion
    }
}
