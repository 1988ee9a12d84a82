/*
 * Converts one parking input record into a new COMETH calculation record. Most values are copied
 * unchanged, yes/no flags become booleans, one flag becomes an inverted 0/1, and Pec_ins is
 * scaled. The floor count and the four time-range arrays are checked before they are accepted. The
 * class keeps no state, so each call either returns a filled record or stops with an
 * InputDataException carrying a French message.
 */
using RT2012.Data_RT2012.Entree.Data_RT_Parking;
using RT2012.Extensions;
using COMETH;

namespace RT2012.Prepro_RT.Convert_Data.Bat.Parkings
{
    internal class Prepro_Parking_Service
    {

        /// <summary>
        /// Builds the result field by field from the input and writes nothing back to the input. If
        /// a check throws, the record under construction is dropped, so callers never receive a
        /// half-filled result.
        /// </summary>
        internal COMETH_Data_Parking Convert_Data(RT_Data_Parking a_RT_Data_Parking)
        {
            COMETH_Data_Parking lCOMETH_Data_Parking = new COMETH_Data_Parking();

            // Création des variables en fonction des variables RT d'entrée
            lCOMETH_Data_Parking.Index = a_RT_Data_Parking.Index;
            lCOMETH_Data_Parking.NbjO = a_RT_Data_Parking.NbjO;
            // Every Type_Parking other than Exterieur comes out as Interieur, not just Interieur
            // itself.
            lCOMETH_Data_Parking.Type_Parking = a_RT_Data_Parking.Type_Parking == E_Type_Parking.Exterieur ? E_Type_Parking.Exterieur : E_Type_Parking.Interieur;
            // Ex is inverted: Oui gives 0 and any other value gives 1.
            lCOMETH_Data_Parking.Ex = a_RT_Data_Parking.Ex == RT_Oui_Non.Oui ? 0 : 1;
            // Pec_ins is multiplied by 1000, so an input of 0.25 becomes 250.
            lCOMETH_Data_Parking.Pec_ins = 1000 * a_RT_Data_Parking.Pec_ins;
            // These flags compare against Oui only, so any value other than Oui yields false.
            lCOMETH_Data_Parking.IsParamEclJoDefaut = a_RT_Data_Parking.IsParamEclJoDefaut == RT_Oui_Non.Oui ? true : false;
            lCOMETH_Data_Parking.IsParamEclHoDefaut = a_RT_Data_Parking.IsParamEclHoDefaut == RT_Oui_Non.Oui ? true : false;
            lCOMETH_Data_Parking.IsParamEclHdDefaut = a_RT_Data_Parking.IsParamEclHdDefaut == RT_Oui_Non.Oui ? true : false;
            lCOMETH_Data_Parking.IsParamEclPuisDefaut = a_RT_Data_Parking.IsParamEclPuisDefaut == RT_Oui_Non.Oui ? true : false;
            lCOMETH_Data_Parking.IsVent = a_RT_Data_Parking.Vent == RT_Oui_Non.Oui ? true : false;
            lCOMETH_Data_Parking.IsParamVentilationDefaut = a_RT_Data_Parking.IsParamVentilationDefaut == RT_Oui_Non.Oui ? true : false;
            lCOMETH_Data_Parking.IsParamVentilationHabDefaut = a_RT_Data_Parking.IsParamVentilationHabDefaut == RT_Oui_Non.Oui ? true : false;
            // Checked before Net is copied, so a floor count of 0 or below stops the conversion.
            if (a_RT_Data_Parking.Net < 1)
                throw new InputDataException("Le nombre d'étages du parking doit être strictement positif");
            lCOMETH_Data_Parking.Type_Usage = a_RT_Data_Parking.Type_Usage;
            lCOMETH_Data_Parking.Net = a_RT_Data_Parking.Net;
            lCOMETH_Data_Parking.Npl = a_RT_Data_Parking.Npl;
            lCOMETH_Data_Parking.Dvent1 = a_RT_Data_Parking.Dvent1;
            lCOMETH_Data_Parking.Dvent2 = a_RT_Data_Parking.Dvent2;
            lCOMETH_Data_Parking.Pvent1 = a_RT_Data_Parking.Pvent1;
            lCOMETH_Data_Parking.Pvent2 = a_RT_Data_Parking.Pvent2;
            lCOMETH_Data_Parking.Pvent600 = a_RT_Data_Parking.Pvent600;
            // Reg is stored as the underlying integer value of its enum.
            lCOMETH_Data_Parking.Reg = (int)a_RT_Data_Parking.Reg;

            string mErrorStr = "Les plages horaires du parking sont incomplètes ou erronées";
            E_Type_Plage_Horaire mtypePlageOse = a_RT_Data_Parking.Type_PlagOse;
            E_Type_Plage_Horaire mtypePlageOwe = a_RT_Data_Parking.Type_PlagOwe;
            E_Type_Plage_Horaire mtypePlageDse = a_RT_Data_Parking.Type_PlagDse;
            E_Type_Plage_Horaire mtypePlageDwe = a_RT_Data_Parking.Type_PlagDwe;
            // PlagOse and PlagOwe are only set when IsParamEclHoDefaut is Non; with any other
            // value the new record keeps whatever it already holds. Each range follows its own
            // type: Personnalise gives null, Continu gives the fixed pair {0, 25}, and any other
            // type needs an array of exactly two values.
            if (a_RT_Data_Parking.IsParamEclHoDefaut == RT_Oui_Non.Non)
            {
                if (mtypePlageOse == E_Type_Plage_Horaire.Personnalise)
                {
                    lCOMETH_Data_Parking.PlagOse = null;
                }
                else if (mtypePlageOse == E_Type_Plage_Horaire.Continu)
                {
                    lCOMETH_Data_Parking.PlagOse = new int[] { 0, 25 };
                }
                else
                {
                    // A missing array, or one whose length is not 2 such as {8, 18, 20}, is
                    // rejected. An accepted array is shared by reference with the input, not
                    // copied.
                    if (a_RT_Data_Parking.PlagOse == null || (a_RT_Data_Parking.PlagOse.Length != 2))
                        throw new InputDataException(mErrorStr);
                    else
                        lCOMETH_Data_Parking.PlagOse = a_RT_Data_Parking.PlagOse;
                }

                if (mtypePlageOwe == E_Type_Plage_Horaire.Personnalise)
                {
                    lCOMETH_Data_Parking.PlagOwe = null;
                }
                else if (mtypePlageOwe == E_Type_Plage_Horaire.Continu)
                {
                    lCOMETH_Data_Parking.PlagOwe = new int[] { 0, 25 };
                }
                else
                {
                    if (a_RT_Data_Parking.PlagOwe == null || (a_RT_Data_Parking.PlagOwe.Length != 2))
                        throw new InputDataException(mErrorStr);
                    else
                        lCOMETH_Data_Parking.PlagOwe = a_RT_Data_Parking.PlagOwe;
                }
            }
            // PlagDse and PlagDwe are only set when IsParamEclHdDefaut is Non, with the same
            // Personnalise and Continu cases, but here a typed range may hold several pairs.
            if (a_RT_Data_Parking.IsParamEclHdDefaut == RT_Oui_Non.Non)
            {
                if (mtypePlageDse == E_Type_Plage_Horaire.Personnalise)
                {
                    lCOMETH_Data_Parking.PlagDse = null;
                }
                else if (mtypePlageDse == E_Type_Plage_Horaire.Continu)
                {
                    lCOMETH_Data_Parking.PlagDse = new int[] { 0, 25 };
                }
                else
                {
                    if (a_RT_Data_Parking.PlagDse == null)
                        throw new InputDataException(mErrorStr);
                    else
                    {
                        int nbDse = a_RT_Data_Parking.PlagDse.Length;
                        // The length must be even and at most 6. Lengths 0, 2, 4 and 6 pass, so an
                        // empty array is accepted, while lengths 5 or 8 are rejected. Only the
                        // length is checked, never the values.
                        if ((nbDse % 2 != 0) || (nbDse > 6))
                            throw new InputDataException(mErrorStr);
                        else
                            lCOMETH_Data_Parking.PlagDse = a_RT_Data_Parking.PlagDse;
                    }
                }
                if (mtypePlageDwe == E_Type_Plage_Horaire.Personnalise)
                {
                    lCOMETH_Data_Parking.PlagDwe = null;
                }
                else if (mtypePlageDwe == E_Type_Plage_Horaire.Continu)
                {
                    lCOMETH_Data_Parking.PlagDwe = new int[] { 0, 25 };
                 }
                else
                {
                    if (a_RT_Data_Parking.PlagDwe == null)
                        throw new InputDataException(mErrorStr);
                    else
                    {
                        int nbDwe = a_RT_Data_Parking.PlagDwe.Length;
                        if ((nbDwe % 2 != 0) || (nbDwe > 6))
                            throw new InputDataException(mErrorStr);
                        else
                            lCOMETH_Data_Parking.PlagDwe = a_RT_Data_Parking.PlagDwe;
                    }
                }
            }
            return lCOMETH_Data_Parking;

        }
    }
}
