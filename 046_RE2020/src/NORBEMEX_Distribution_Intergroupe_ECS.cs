using RE2020.GARTARADecoration;


namespace RE2020
{
    /// <summary>
    /// Adds settable primary-network values to NORBEMEX_Data_Distribution_Intergroupe_ECS, whose
    /// Index and Name stay get-only.
    /// </summary>
    public interface NORBEMEX_Distribution_Intergroupe_ECS : NORBEMEX_Data_Distribution_Intergroupe_ECS
    {
        double l_vc_prim_bcl_e { get; set; }
        double l_hvc_prim_bcl_e { get; set; }
        double l_vc_prim_trac_e { get; set; }
        double l_hvc_prim_trac_e { get; set; }
        double u_prim_e { get; set; }

        /// <summary>
        /// These three are plain int codes with no enum limiting them, so any range check falls to
        /// whoever reads them.
        /// </summary>
        int is_rechauf_prim_e { get; set; }
        int type_reseau_primaire_e { get; set; }        
        int type_gest_circ_prim_e { get; set; }
        double p_circ_prim_e { get; set; }

        // Identification of the thermal zone where heat losses are recovered
        int Id_Et { get; set; }


    }
}
