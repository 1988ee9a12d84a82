/*
 * Returns a Cp value for one wind façade from fixed tables, chosen by average height Hmoy, the
 * screening class and the traversing flag; the class holds no state, so calls can come in any
 * order.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Gen;
using curFacade_ven = RT2012.E_Facade_vent;


namespace RT2012.Prepro_RT2012
{
    class Prepro_ventilation_Conventionnel
    {
        public Prepro_ventilation_Conventionnel()
        {

        }
        /// <summary>
        /// Each table has five entries indexed by the façade enum's integer value, so that value
        /// must be below 5 or the lookup throws IndexOutOfRangeException.
        /// </summary>
        internal double Get_Cp(double Hmoy, RT2012.E_Facade_vent afacade, RT2012.Extensions.Enums.E_Ecrantage aEcrantage, bool aIs_Traversant)
        {
            double[] CP_T_H_eq_inf_15_Ouvert = { 0.5, -0.7, -0.2, -0.6, -0.7 };
            double[] CP_T_H_eq_inf_15_Normal = { 0.25, -0.5, -0.2, -0.5, -0.6 };
            double[] CP_T_H_eq_inf_15_Ecrant = { 0.05, -0.3, -0.2, -0.4, -0.5 };

            double[] CP_T_H_eq_sup_15_et_eq_inf_50_Ouvert = { 0.65, -0.7, -0.2, -0.6, -0.7 };
            double[] CP_T_H_eq_sup_15_et_eq_inf_50_Normal = { 0.45, -0.5, -0.2, -0.5, -0.6 };
            double[] CP_T_H_eq_sup_15_et_eq_inf_50_Ecrant = { 0.25, -0.3, -0.2, -0.4, -0.5 };

            double[] CP_T_H_sup_50 = { 0.8, -0.7, -0.2, -0.6, -0.7 };

            // Height bands include their upper bound: Hmoy 15 falls in the first band and 50 in
            // the second; for example Hmoy 20, Normal, façade value 0 gives 0.45.
            if (aIs_Traversant == true)
            {
                // cas hauteur Hmoy <= 15 m
                if (Hmoy <= 15)
                {
                    switch (aEcrantage)
                    {
                        case E_Ecrantage.Ouvert:
                            return (CP_T_H_eq_inf_15_Ouvert[(int)afacade]);
                        case E_Ecrantage.Normal:
                            return (CP_T_H_eq_inf_15_Normal[(int)afacade]);
                        case E_Ecrantage.Ecrante:
                            return (CP_T_H_eq_inf_15_Ecrant[(int)afacade]);
                    }
                }
                // cas hauteur 15 m < Hmoy <= 50 m
                if (Hmoy > 15 && Hmoy <= 50)
                {
                    switch (aEcrantage)
                    {
                        case E_Ecrantage.Ouvert:
                            return (CP_T_H_eq_sup_15_et_eq_inf_50_Ouvert[(int)afacade]);
                        case E_Ecrantage.Normal:
                            return (CP_T_H_eq_sup_15_et_eq_inf_50_Normal[(int)afacade]);
                        case E_Ecrantage.Ecrante:
                            return (CP_T_H_eq_sup_15_et_eq_inf_50_Ecrant[(int)afacade]);
                    }

                }
                // Above 50 m the screening class no longer matters and one table serves all cases.
                if (Hmoy > 50)
                {
                    return (CP_T_H_sup_50[(int)afacade]);
                }
            }
            else // cas non traversant
            {

                // When not traversing, only the windward and leeward façades get a nonzero value,
                // equal in size and opposite in sign.
                switch (afacade)
                {
                    case curFacade_ven.facade_au_vent:
                        return (0.05);
                    case curFacade_ven.facade_sous_le_vent:
                        return (-0.05);
                    default:
                        return (0);
                }

            }
            // Reached when no band or case matched, such as a NaN Hmoy or an unlisted screening
            // value, giving 0.
            return (0);
        }
    }
}
