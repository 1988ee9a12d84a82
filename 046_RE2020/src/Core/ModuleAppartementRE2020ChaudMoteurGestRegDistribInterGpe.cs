/*
 * Holds the values for heating inter-group regulation and distribution as plain settable
 * properties. No member computes anything, so each value is whatever a caller last assigned, and
 * Init leaves them as they are.
 */
namespace RE2020.Core
{
   internal class ModuleAppartementRE2020ChaudMoteurGestRegDistribInterGpe : IMoteur_Gestion_Regulation_Intergroupe_Chaud, IMoteur_Gestion_Regulation_Intergroupe
    {

        /// <summary>
        /// Starts null, and nothing in this class creates it, so a caller must assign the
        /// collection before it is used.
        /// </summary>
        public IMoteur_Distribution_Groupe_Chaud_Collection Dist_Second_Chaud_Collection { set; get; }
        public double Theta_Max_Ch { set; get; }
        public RT_Type_2nd Type_Prim { set; get; }
        public double Adess { set; get; }
        public int Delta_Fonc { set; get; }

        public void Init()
        {
            //Init pas nécessaire ici puisqu'attaché à la classe propriétaire qui réinit tout son monde
        }

        public double Mod_pertes { get; set; }

        public double Phi_ds_req { get; set; }

        public double Qnom { get; set; }

        public double Qresid { get; set; }

        public double Qtot_Req { get; set; }

        /// <summary>
        /// The three ratio dictionaries are keyed by int and start null, so they must be assigned
        /// before any lookup or enumeration.
        /// </summary>
        public System.Collections.Generic.Dictionary<int, double> Rat_Bes_Gr { get; set; }
        public System.Collections.Generic.Dictionary<int, double> Rat_Surf_Dess_Gr { get; set; }
        public System.Collections.Generic.Dictionary<int, double> Rat_Surf_Gr { get; set; }
        public double Sum_Agr_Prim { get; set; }
        public double Theta_Depart { get; set; }
        public double Theta_air_aval_eq { get; set; }
    }
};
