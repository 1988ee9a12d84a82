/*
 * Returns a conventional wind coefficient cp for one facade. For traversant buildings, it picks
 * one of seven five-entry tables by average height band and screening class, then indexes the
 * table by the facade enum's integer value. Other buildings get 0.05, -0.05 or 0 from the facade
 * alone.
 */
using RE2020.Core.Outils;
using RE2020.Services.Typologie;

namespace RE2020.Services.PreProcessing
{
    internal class Prepro_ventilation_Conventionnel
    {
        /// <summary> 
        /// return coefficient de vent (cp)
        /// </summary>
        internal double Get_Cp(double Hmoy,  E_Facade_vent afacade,  E_Ecrantage aEcrantage, bool aIs_Traversant)
        {
            // Each table has one entry per facade, indexed by the E_Facade_vent integer value.
            // That enum's values must stay within 0 to 4, or the lookup throws
            // IndexOutOfRangeException.
            double[] lFacade_Enc_Ouvert = { 0.5, -0.7, -0.2, -0.6, -0.7 };
            double[] lFacade_Enc_Normal = { 0.25, -0.5, -0.2, -0.5, -0.6 };
            double[] lFacade_Enc_Ecrante = { 0.05, -0.3, -0.2, -0.4, -0.5 };
            double[] lFacade_Ouvert = { 0.65, -0.7, -0.2, -0.6, -0.7 };
            double[] lFacade_Normal = { 0.45, -0.5, -0.2, -0.5, -0.6 };
            double[] lFacade_Ecrante = { 0.25, -0.3, -0.2, -0.4, -0.5 };
            double[] lPignon = { 0.8, -0.7, -0.2, -0.6, -0.7 };

            if (aIs_Traversant)
            {
                // Bands: up to 15, above 15 up to 50, and above 50.
                if (Hmoy <= 15.0)
                {
                    // For example, Hmoy 20 falls in the middle band, where Normal screening and
                    // facade value 0 give 0.45. An unlisted screening value falls through to the
                    // final return.
                    switch (aEcrantage)
                    {
                        case E_Ecrantage.Ouvert: return lFacade_Enc_Ouvert[(int)afacade];
                        case E_Ecrantage.Normal: return lFacade_Enc_Normal[(int)afacade];
                        case E_Ecrantage.Ecrante: return lFacade_Enc_Ecrante[(int)afacade];
                    }
                }
                if (Hmoy > 15 && Hmoy <= 50)
                {
                    switch (aEcrantage)
                    {
                        case E_Ecrantage.Ouvert: return lFacade_Ouvert[(int)afacade];
                        case E_Ecrantage.Normal: return lFacade_Normal[(int)afacade];
                        case E_Ecrantage.Ecrante: return lFacade_Ecrante[(int)afacade];
                    }
                }
                if (Hmoy > 50)
                {
                    // Above 50, screening is ignored.
                    return lPignon[(int)afacade];
                }
            }
            else
            {
                // This branch ignores both height and screening.
                switch (afacade)
                {
                    case E_Facade_vent.facade_au_vent:
                        return 0.05;
                    case E_Facade_vent.facade_sous_le_vent:
                        return -0.05;
                    default:
                        return 0.0;
                }
            }
            // Reached for an unmatched screening value, or for a NaN Hmoy, which fails every band
            // test.
            return 0.0;
        }
    }
}
