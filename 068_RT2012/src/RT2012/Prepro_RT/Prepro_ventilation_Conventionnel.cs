/*
 * Gives a ventilation pressure coefficient for a facade. Through dwellings read fixed five-entry
 * tables chosen by average height and screening, other dwellings get a fixed ±0.05, and any
 * unmatched case yields 0.
 */
using RT2012.Extensions;
using RT2012.Entree.Ven;
using Enums = RT2012.Extensions.Enums;


namespace RT2012.Prepro_RT
{
    internal class Prepro_ventilation_Conventionnel
    {
        public Prepro_ventilation_Conventionnel()
        {

        }
       
        /// <summary>
        /// The facade's enum value is used directly as the table index, so it must lie between 0
        /// and 4. A screening value outside the three listed falls through the switch and the
        /// method returns 0, as does a NaN height. Above 50 the screening is ignored.
        /// </summary>
        internal double Get_Cp(double Hmoy, E_Facade_vent afacade, Enums.E_Ecrantage aEcrantage, bool aIs_Traversant)
        {
            double [] q4F = {     0.5,  -0.7,  -0.2, -0.6, -0.7};
			double [] q2F = {     0.25, -0.5,  -0.2, -0.5, -0.6};
			double [] q1F = {     0.05, -0.3,  -0.2, -0.4, -0.5};
			double [] q4M ={      0.65, -0.7,  -0.2, -0.6, -0.7};
			double [] q2M ={      0.45, -0.5,  -0.2, -0.5, -0.6};
			double [] q1M ={      0.25, -0.3,  -0.2, -0.4, -0.5};
			double [] q4G ={      0.8,  -0.7,  -0.2, -0.6, -0.7};
            // Through dwellings use height bands: up to 15, above 15 up to 50, and above 50.
            // A height of exactly 15 uses the lower band and exactly 50 the middle band.
            if (aIs_Traversant)
            {
                if (Hmoy <= 15)
                {
                    switch (aEcrantage)
                    {
                        case Enums.E_Ecrantage.Ouvert: return q4F[(int)afacade];
                        case Enums.E_Ecrantage.Normal: return q2F[(int)afacade];
                        case Enums.E_Ecrantage.Ecrante: return q1F[(int)afacade];   
                    }
                }
                if (Hmoy > 15 && Hmoy <= 50)
                {
                    switch (aEcrantage)
                    {
                        case Enums.E_Ecrantage.Ouvert: return q4M[(int)afacade];
                        case Enums.E_Ecrantage.Normal: return q2M[(int)afacade];
                        case Enums.E_Ecrantage.Ecrante: return q1M[(int)afacade];
                    }
                }
                if (Hmoy > 50)
                {
                    return q4G[(int)afacade];
                }
            }
            else
            {
                // For non-through dwellings only the two listed facades give a value; any other
                // facade returns 0.
                switch (afacade)
                {
                    case E_Facade_vent.facade_au_vent: return 0.05;
                    case E_Facade_vent.facade_sous_le_vent: return -0.05;
                }
            }
            return 0;
        }
    }
}
