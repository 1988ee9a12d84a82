/*
 * Holds the input values for one group-level ECS MTA distribution entry: seven double parameters
 * and four integer identifiers. They are plain get/set auto-properties with no logic, layered on
 * COMETH_Data_Input_Base and exposed through the group-level NORBEMEX interface.
 */
namespace COMETH.Data.Entree.Dis.Data_Distribution_Groupe_ECS
{
    using RE2020.Extensions.Distribution_Groupe_ECS;
    using System.Xml.Serialization;
    public class COMETH_Data_Distribution_Groupe_ECS_MTA : COMETH_Data_Input_Base, NORBEMEX_Data_Distribution_Groupe_ECS_MTA
    {
        public double nb_bouc { get; set; }
        public double d_int_2nd_e { get; set; }
        public double l_vc_2nd_e { get; set; }
        public double l_hvc_2nd_e { get; set; }
        public double nb_dist_2nd_e { get; set; }
        public double i_ecs { get; set; }
        public double theta_2nd_e { get; set; }
        public int Id_Ballon { get; set; }
        public int Id_Gr { get; set; }
        public int Id_Em { get; set; }
        public int Id_Et { get; set; }
    }

}
