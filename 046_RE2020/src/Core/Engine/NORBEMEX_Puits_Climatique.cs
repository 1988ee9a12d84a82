namespace RE2020.Core.Engine
{
    /// <summary>
    /// Défini l'interface de calcul d'un puits climatique
    /// </summary>
    interface NORBEMEX_Puits_Climatique : IObjetBase
    {
        /// <summary>
        /// Tair_in is the only get-only member.
        /// </summary>
        double Tair_in { get; }
        double m_air { get; set; }
        /// <summary>
        /// n_d counts tubes yet is a double; the interface does not require a whole number.
        /// </summary>
        double n_d { get; set; }			// nombre de tubes distincts du puits climatique
        double Z { get; set; }
        double L { get; set; }
        double d_i { get; set; }			// diamètre intérieur tube
        double e_p { get; set; }			// épaisseur du tube
        double Lamda_tube { get; set; }		// conductivité thermique du tube
        double gm { get; set; }				// isolation des gaines
        E_Type_gest_PC Type_gest_PC { get; set; }
        double Theta_ext_arret_PC_hiver { get; set; }
        double Theta_ext_arret_PC_ete { get; set; }
    }
}
