

using RT2012.Extensions;


namespace COMETH.Data.Entree.Ven.Data_Puits_Hydraulique
{
    /// <summary>
    /// Input data for a hydraulic well. Depth and lengths are in m, temperatures in °C, flow in
    /// m³/h and power in W.
    /// </summary>
    public class COMETH_Data_Puits_Hydraulique
        : COMETH_Data_Input_Base
    {
        /// <summary>
        /// [m] Profondeur d’enfouissement du forage à partir du niveau du sol
        /// </summary>
        public double Z { get; set; }

        /// <summary>
        /// [°C] Température auquel s’arrêtent les pompes en position « solaires » d’hiver
        /// </summary>
        public double Theta_arret_1 { get; set; }

        /// <summary>
        /// [°C] Température auquel s’arrêtent les pompes en position « solaires » d’été
        /// </summary>
        public double Theta_arret_2 { get; set; }

        /// <summary>
        /// [°C] Température de marche des pompes en position « solaires » d’hiver
        /// </summary>
        public double Theta_dem_1 { get; set; }

        /// <summary>
        /// [°C] Température de marche des pompes en position « solaires » d’été
        /// </summary>
        public double Theta_dem_2 { get; set; }

        /// <summary>
        /// [m3/h] Débit d’eau maximum extrait par la pompe hydraulique
        /// </summary>
        public double Q_PH_max { get; set; }

        /// <summary>
        /// [W] Puissance électrique maximale consommée par la pompe
        /// hydraulique
        /// </summary>
        public double P_PH_max { get; set; }

        /// <summary>
        /// [m] Longueur de la canalisation du puits hydraulique
        /// </summary>
        public double L { get; set; }

        /// <summary>
        /// [m] Diamètre intérieur
        /// </summary>
        public double d_i { get; set; }

        /// <summary>
        /// [m] Epaisseur du tube
        /// </summary>
        public double e_p { get; set; }

        /// <summary>
        /// [W/(m·K)] Conductivité Lamda_tube du tube
        /// </summary>
        public double Lamda_tube { get; set; }

        /// <summary>
        /// [-] Gradient Géothermique du sol au niveau du puits hydraulique
        /// </summary>
        public double gm { get; set; }

        #region Hacks

        /// <summary>
        /// All values start at zero and the name is not set.
        /// </summary>
        public COMETH_Data_Puits_Hydraulique()
        {
        }

        #endregion
    }


    public class COMETH_Data_Puits_Hydraulique_Collection
        : COMETH_Data_Base_Collection<COMETH_Data_Puits_Hydraulique>
    {
        #region Hacks
        public COMETH_Data_Puits_Hydraulique_Collection()
        { }
        #endregion
    }
}
