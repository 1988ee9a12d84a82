/*
 * Converts the input description of a parking into the calculation-side parking object. It maps
 * yes/no choices to booleans or integers, scales the installed power and checks the number of
 * floors. When IsParamEclHdDefaut is Non, it also validates the two time-range arrays PlagDse and
 * PlagDwe. Invalid input surfaces as an InputDataException carrying a fixed message.
 */
using System;

using RE2020.Core;

namespace RE2020.Services.PreProcessing
{
    internal class Prepro_Parking_Service
    {

        internal COMETH_Data_Parking Convert_Data(RT_Data_Parking a_RT_Data_Parking)
        {
            COMETH_Data_Parking anOut = new COMETH_Data_Parking();


            anOut.Index = a_RT_Data_Parking.Index;

            // Any type other than Exterieur collapses to Interieur.
            anOut.Type_Parking = a_RT_Data_Parking.Type_Parking == E_Type_Parking.Exterieur ? E_Type_Parking.Exterieur : E_Type_Parking.Interieur;
            // Ex is inverted into an integer: Oui gives 0, and Non or any other value gives 1.
            anOut.Ex = (a_RT_Data_Parking.Ex == RT_Oui_Non.Oui) ? 0 : 1;

            // Pec_ins is multiplied by 1000; for example, an input of 2.5 becomes 2500.
            anOut.Pec_ins = 1000 * a_RT_Data_Parking.Pec_ins;
            // pour les paramètres je compare à Defaut : Oui et non_Defaut = Non
            anOut.IsParamEclHdDefaut = a_RT_Data_Parking.IsParamEclHdDefaut == RT_Oui_Non.Oui;
            anOut.IsParamEclPuisDefaut = a_RT_Data_Parking.IsParamEclPuisDefaut == RT_Oui_Non.Oui;

            anOut.IsVent = a_RT_Data_Parking.Vent == RT_Oui_Non.Oui;
            anOut.IsParamVentilationDefaut = a_RT_Data_Parking.IsParamVentilationDefaut == RT_Oui_Non.Oui;
            anOut.IsParamVentilationHabDefaut= a_RT_Data_Parking.IsParamVentilationHabDefaut == RT_Oui_Non.Oui;

            // The floor check runs after several fields are already set. A Net of 0 or below
            // throws, and the partial object is discarded.
            if (a_RT_Data_Parking.Net < 1)
            {
                throw new InputDataException("Le nombre d'étages du parking doit être strictement positif");
            }

            anOut.Type_Usage = a_RT_Data_Parking.Type_Usage;
            anOut.Net = a_RT_Data_Parking.Net;
            anOut.Npl = a_RT_Data_Parking.Npl;
            anOut.Dvent1 = a_RT_Data_Parking.Dvent1;
            anOut.Dvent2 = a_RT_Data_Parking.Dvent2;
            anOut.Pvent1 = a_RT_Data_Parking.Pvent1;
            anOut.Pvent2 = a_RT_Data_Parking.Pvent2;
            anOut.Pvent600 = a_RT_Data_Parking.Pvent600;
            // Reg is stored as the integer value of its enumeration.
            anOut.Reg = (int)a_RT_Data_Parking.Reg;

            string anErrorMsg = "Les plages horaires du parking sont incomplètes ou erronées";

            // PlagDse and PlagDwe are processed only when IsParamEclHdDefaut is Non. Otherwise
            // they are neither validated nor assigned and keep whatever the new object holds by
            // default.
            E_Type_Plage_Horaire aE_Type_PlagDse = a_RT_Data_Parking.Type_PlagDse;
            E_Type_Plage_Horaire aE_Type_PlagDwe = a_RT_Data_Parking.Type_PlagDwe;

            //A noter qu' il peur y avoir des champs sans référence car l'utilisation n'est pas la bonne, étant donné qu'il peut ne pas y avoir de verification à faire.
            //Par conséquent une fois qu'on sait qu'il n'y a pas de vérification a faire on continue.
            if (a_RT_Data_Parking.IsParamEclHdDefaut == RT_Oui_Non.Non)
            {
                #region PlagDse 

                if (aE_Type_PlagDse == E_Type_Plage_Horaire.Jamais)
                {
                    anOut.PlagDse = null;
                }
                else if (aE_Type_PlagDse == E_Type_Plage_Horaire.Continu)
                {
                    // Continu is represented by the single pair 0, 25 instead of reading the input
                    // array.
                    anOut.PlagDse = new int[2] { 0, 25 };
                }
                else
                {
                    if (a_RT_Data_Parking.PlagDse == null)
                    {
                        throw new InputDataException(anErrorMsg);
                    }
                    int anArraySize = a_RT_Data_Parking.PlagDse.Length;
                    // Any other type requires a non-null array of even length with at most 6
                    // values. Lengths 0, 2, 4 and 6 pass, while 3 or 8 fail. The values themselves
                    // are not range-checked.
                    if (anArraySize % 2 != 0 || anArraySize > 6)
                    {
                        throw new InputDataException(anErrorMsg);
                    }

                    // The input array is stored by reference, not copied.
                    anOut.PlagDse = a_RT_Data_Parking.PlagDse;
                    
                }
                #endregion
                #region PlagDwe 

                if (aE_Type_PlagDwe == E_Type_Plage_Horaire.Jamais)
                {
                    anOut.PlagDwe = null;
                }
                else if (aE_Type_PlagDwe == E_Type_Plage_Horaire.Continu)
                {
                    anOut.PlagDwe = new int[2] { 0, 25 };
                }
                else
                {
                    if (a_RT_Data_Parking.PlagDwe == null)
                    {
                        throw new InputDataException(anErrorMsg);
                    }
                    // Same rules as for PlagDse: non-null, even length, at most 6 values.
                    int anArraySize = a_RT_Data_Parking.PlagDwe.Length;
                    if (anArraySize % 2 != 0 || anArraySize > 6)
                    {
                        throw new InputDataException(anErrorMsg);
                    }

                    anOut.PlagDwe = a_RT_Data_Parking.PlagDwe;
                }
                #endregion
            }

            return anOut;
        }

    }
}
