/*
 * Checks one elevator's raw input and copies it into a COMETH_Data_Ascenseur for the engine,
 * attaching the list of connected zones. The checks run in order, and the first failing one throws
 * an InputDataException naming the offending field, so no partly filled result ever reaches the
 * caller.
 */
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.Core.Exceptions;
using System;
using System.Collections.Generic;

namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Service préprocessing Ascenseur
    /// </summary>
    class Prepro_Asenceur_Service
    {
        //Les Zones sont déjà initialisées
        internal COMETH_Data_Ascenseur Convert_Data(RT_Data_Ascenseur a_RT_Data_Ascenseur,List<Zone_Connect> aZoneConnect)
        {
            COMETH_Data_Ascenseur result = new COMETH_Data_Ascenseur();
            if (a_RT_Data_Ascenseur.H<=0)
            {
                throw new InputDataException("Ascenseur: la course de l'ascenseur H doit être positive", a_RT_Data_Ascenseur, "H");
            }

            if (a_RT_Data_Ascenseur.Netage<1)
            {
                throw new InputDataException("Ascenseur: le nombre d'étages Netage doit être supérieur ou égal 1", a_RT_Data_Ascenseur, "Netage");
            }

            // Q must exceed 75 here and, at the later check, stay at most 2500, so the accepted
            // range is ]75, 2500]. For example, Q = 75 throws here, while Q = 3000 passes this
            // test and throws at the later check.
            if (a_RT_Data_Ascenseur.Q <= 75)
            {
                throw new InputDataException("Ascenseur: la charge utile de la cabine doit être supérieure à 75kg", a_RT_Data_Ascenseur, "Q");
            }

            // The ]0,1] range for Cp is enforced only when TechMac is not Hydraulique. A hydraulic
            // elevator passes with any Cp, because its value is replaced below.
            if (a_RT_Data_Ascenseur.Cp <= 0|| a_RT_Data_Ascenseur.Cp>1)
            {
                if (a_RT_Data_Ascenseur.TechMac != E_Typologie_Ascenseur.Hydraulique)
                {
                    throw new InputDataException("Ascenseur: le coefficient d'équilibrage Cp doit être compris dans l'intervalle ]0,1] dans le cas d'une technologie hydraulique", a_RT_Data_Ascenseur, "Cp");
                }
                
            }

            // The standby checks on Pti, dP1, dP2, T1 and T2 apply only when ScVeille is Oui. With
            // Non, these values are copied unchecked, even if negative.
            if (a_RT_Data_Ascenseur.Pti <= 0 && a_RT_Data_Ascenseur.ScVeille == RT_Oui_Non.Oui)
            {
                throw new InputDataException("Ascenseur: la puissance totale de veille Pti doit être positive", a_RT_Data_Ascenseur, "Pti");
            }

            if (a_RT_Data_Ascenseur.dP1 < 0 && a_RT_Data_Ascenseur.ScVeille == RT_Oui_Non.Oui)
            {
                throw new InputDataException("Ascenseur: dP1 doit être positif ou nul.", a_RT_Data_Ascenseur, "dP1");
            }

            if (a_RT_Data_Ascenseur.dP2 < 0 && a_RT_Data_Ascenseur.ScVeille == RT_Oui_Non.Oui)
            {
                throw new InputDataException("Ascenseur: dP2 doit être positif ou nul.", a_RT_Data_Ascenseur, "dP2");
            }

            if (a_RT_Data_Ascenseur.T1 < 0 && a_RT_Data_Ascenseur.ScVeille == RT_Oui_Non.Oui)
            {
                throw new InputDataException("Ascenseur: T1 doit être positif ou nul.", a_RT_Data_Ascenseur, "T1");
            }

            if (a_RT_Data_Ascenseur.T2 < 0 && a_RT_Data_Ascenseur.ScVeille == RT_Oui_Non.Oui)
            {
                throw new InputDataException("Ascenseur: T2 doit être positif ou nul.", a_RT_Data_Ascenseur, "T2");
            }


            //--Mappe les données--
            if (a_RT_Data_Ascenseur.TechMac==E_Typologie_Ascenseur.Hydraulique)
            {
                // Hydraulic elevators always get Cp = -1.2 whatever was entered, while other
                // technologies keep the input value.
                result.Cp = -1.2;
            }else
            {
                result.Cp = a_RT_Data_Ascenseur.Cp;
            }

            result.H = a_RT_Data_Ascenseur.H;
            result.Index = a_RT_Data_Ascenseur.Index;
            result.Name = a_RT_Data_Ascenseur.Name;
            result.Netage = a_RT_Data_Ascenseur.Netage;

            if (a_RT_Data_Ascenseur.Q < 0d || a_RT_Data_Ascenseur.Q > 2500d)
            {
                throw new InputDataException("La charge utile de l'ascenseur " + a_RT_Data_Ascenseur.Index + " doit être comprise entre 0 et 2500 kg.", a_RT_Data_Ascenseur, "Q");
            }
            result.Q = a_RT_Data_Ascenseur.Q;
          
            result.Q = a_RT_Data_Ascenseur.Q;
            result.TechMac = a_RT_Data_Ascenseur.TechMac;
            // V must lie in ]0, 2.5]: 0 and 2.6 throw, and 2.5 is accepted.
            if (a_RT_Data_Ascenseur.V <= 0d || a_RT_Data_Ascenseur.V > 2.5d)
            {
                throw new InputDataException("La vitesse nominale de l'ascenseur " + a_RT_Data_Ascenseur.Index + " doit être comprise entre 0 et 2.5 m/s.", a_RT_Data_Ascenseur, "V");
            }
            result.V = a_RT_Data_Ascenseur.V;
            // The Oui/Non input becomes a bool that is true only for Oui.
            result.ScVeille = a_RT_Data_Ascenseur.ScVeille == RT_Oui_Non.Oui;
            result.Pti = a_RT_Data_Ascenseur.Pti;
            result.dP1 = a_RT_Data_Ascenseur.dP1;
            result.T1 = a_RT_Data_Ascenseur.T1;
            result.dP2 = a_RT_Data_Ascenseur.dP2;
            result.T2 = a_RT_Data_Ascenseur.T2;

            // The list object itself is stored, not a copy, so later changes the caller makes to
            // it are seen through ZonesConnect.
            result.ZonesConnect = aZoneConnect;
          
            return result;

        }
    }
}
