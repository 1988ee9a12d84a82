/*
 * Extends the ECS intergroup data record with settable double and int inputs and Id_Et.
 */
namespace RT2012.Extensions.Distribution_Intergroupe_ECS
{
   public interface NORBEMEX_Distribution_Intergroupe_ECS : NORBEMEX_Data_Distribution_Intergroupe_ECS
    {
        double l_vc_prim_bcl_e { get; set; }
        double l_hvc_prim_bcl_e {get; set;}
        double l_vc_prim_trac_e { get; set ;}
        double l_hvc_prim_trac_e {get; set;}
        double u_prim_e {get; set;}
        /// <summary>
        /// is_rechauf_prim_e, type_reseau_primaire_e and type_gest_circ_prim_e are plain ints here,
        /// not enum members, so no enum mapping applies at this level.
        /// </summary>
        int is_rechauf_prim_e {get; set;}
        int type_reseau_primaire_e {get; set;}
        int type_gest_circ_prim_e {get; set;}
        double p_circ_prim_e {get; set;}
        int Id_Et {get;set ;}
    }
}
