/*
 * Validates one RT2012 elevator description and converts it into the COMETH elevator data used by
 * the calculation engine. Convert_Data checks the inputs against fixed ranges. On the first
 * failure it throws InputDataException, carrying the input object and the property name. If all
 * checks pass, it copies the fields into a new COMETH object and attaches the zone connections
 * supplied by the caller. Standby inputs are checked only when ScVeille is Oui, and the balancing
 * coefficient is taken from the input only for non-hydraulic machines.
 */
#region Imports
using System;
using System.Collections.Generic;

using RT2012.Extensions;
using RT2012.Data_RT2012;
using COMETH.Moteur.Bat;
using COMETH.Moteur.Bat.Ascenseur;
using COMETH.Data;
using COMETH.Data.Entree;
using COMETH;

#endregion

namespace RT2012.Prepro_RT
{
    /// <summary>
    /// Préparation des données prises en entrée pour le moteur de calcul RT2012
    /// par rapport aux classes issues de GARTARA_COMETH
    /// </summary>
    internal class Prepro_Asenceur_Service
    {
        #region Interface
        /// <summary>
        /// Convetit les données relatives à un ascenseur selon la norme RT2012 en données
        /// structurées selon le model de GARTARA_COMETH
        /// </summary>
        internal COMETH.COMETH_Data_Ascenseur Convert_Data(
                RT2012.Data_RT2012.Entree.Bat.Data_RT_Ascenseur.RT_Data_Ascenseur a_RT_Data_Ascenseur,
            List<Zone_Connect> aZoneConnect)
        {
            // Created before validation; if any check throws, this object is never returned and
            // the caller gets only the exception.
            COMETH_Data_Ascenseur l_COMETH_Data_Ascenseur = new COMETH_Data_Ascenseur();
            #region COMETH
            // Checks run in sequence and stop at the first failure, so only one faulty field is
            // reported per call.
            if (a_RT_Data_Ascenseur.H <= 0)
                throw new InputDataException("Ascenseur: la course de l'ascenseur H doit être positive",
                    a_RT_Data_Ascenseur, "H");
            // Floor counts of 1 or less are rejected by this test.
            if (a_RT_Data_Ascenseur.Netage <= 1)
                throw new InputDataException("Ascenseur: le nombre d'étages Netage doit être supérieur ou égal 1",
                    a_RT_Data_Ascenseur, "Netage");
            // Works together with the 2500 kg check further down: Q = 75 fails here, while Q = 76
            // passes both checks.
            if (a_RT_Data_Ascenseur.Q <= 75)
                throw new InputDataException("Ascenseur: la charge utile de la cabine doit être supérieure à 75kg",
                    a_RT_Data_Ascenseur, "Q");
            // Cp is validated only for non-hydraulic machines, since hydraulic ones receive a
            // fixed value below; Cp = 0 or 1.01 fails, Cp = 1 passes.
            if ((a_RT_Data_Ascenseur.Cp <= 0 || a_RT_Data_Ascenseur.Cp > 1) && a_RT_Data_Ascenseur.TechMac != E_Typologie_Ascenseur.Hydraulique)
                throw new InputDataException("Ascenseur: le coefficient d'équilibrage Cp doit être compris dans l'intervalle ]0,1] dans le cas d'une technologie hydraulique",
                    a_RT_Data_Ascenseur, "Cp");
            // The five standby parameters are checked only when ScVeille is Oui; otherwise their
            // values are copied later without any check.
            if (a_RT_Data_Ascenseur.Pti <= 0 && a_RT_Data_Ascenseur.ScVeille == RT_Oui_Non.Oui)
                throw new InputDataException("Ascenseur: la puissance totale de veille Pti doit être positive",
                    a_RT_Data_Ascenseur, "Pti");
            if (a_RT_Data_Ascenseur.dP1 < 0 && a_RT_Data_Ascenseur.ScVeille == RT_Oui_Non.Oui)
                throw new InputDataException("Ascenseur: dP1 doit être positif ou nul.",
                    a_RT_Data_Ascenseur, "dP1");
            if (a_RT_Data_Ascenseur.dP2 < 0 && a_RT_Data_Ascenseur.ScVeille == RT_Oui_Non.Oui)
                throw new InputDataException("Ascenseur: dP2 doit être positif ou nul.",
                    a_RT_Data_Ascenseur, "dP2");
            if (a_RT_Data_Ascenseur.T1 < 0 && a_RT_Data_Ascenseur.ScVeille == RT_Oui_Non.Oui)
                throw new InputDataException("Ascenseur: T1 doit être positif ou nul.",
                    a_RT_Data_Ascenseur, "T1");
            if (a_RT_Data_Ascenseur.T2 < 0 && a_RT_Data_Ascenseur.ScVeille == RT_Oui_Non.Oui)
                throw new InputDataException("Ascenseur: T2 doit être positif ou nul.",
                    a_RT_Data_Ascenseur, "T2");



            // For hydraulic machines the input Cp is ignored and replaced by the fixed -1.2.
            if (a_RT_Data_Ascenseur.TechMac == E_Typologie_Ascenseur.Hydraulique) l_COMETH_Data_Ascenseur.Cp = -1.2;
            else l_COMETH_Data_Ascenseur.Cp = a_RT_Data_Ascenseur.Cp;

            l_COMETH_Data_Ascenseur.H = a_RT_Data_Ascenseur.H;
            l_COMETH_Data_Ascenseur.Index = a_RT_Data_Ascenseur.Index;
            l_COMETH_Data_Ascenseur.Name = a_RT_Data_Ascenseur.Name;
            l_COMETH_Data_Ascenseur.Netage = a_RT_Data_Ascenseur.Netage;

            // Combined with the earlier bound, an accepted Q lies above 75 and at most 2500 kg.
            if (a_RT_Data_Ascenseur.Q < 0 || a_RT_Data_Ascenseur.Q > 2500)
                throw new InputDataException("La charge utile de l'ascenseur " + a_RT_Data_Ascenseur.Index.ToString() + " doit être comprise entre 0 et 2500 kg.",
                     a_RT_Data_Ascenseur, "Q");
            l_COMETH_Data_Ascenseur.Q = a_RT_Data_Ascenseur.Q;
            l_COMETH_Data_Ascenseur.Q = a_RT_Data_Ascenseur.Q;
            l_COMETH_Data_Ascenseur.TechMac = a_RT_Data_Ascenseur.TechMac;

            // Speed must be above 0 and at most 2.5 m/s; V = 2.5 is accepted, V = 2.6 is rejected.
            if (a_RT_Data_Ascenseur.V <= 0 || a_RT_Data_Ascenseur.V > 2.5)
                throw new InputDataException("La vitesse nominale de l'ascenseur " + a_RT_Data_Ascenseur.Index.ToString() + " doit être comprise entre 0 et 2.5 m/s.",
                    a_RT_Data_Ascenseur, "V");
            l_COMETH_Data_Ascenseur.V = a_RT_Data_Ascenseur.V;

            // Any value other than Oui becomes false.
            l_COMETH_Data_Ascenseur.ScVeille = a_RT_Data_Ascenseur.ScVeille == RT_Oui_Non.Oui ? true : false;
            // Standby values are copied whatever ScVeille says, so the engine receives them even
            // when standby is off.
            l_COMETH_Data_Ascenseur.Pti = a_RT_Data_Ascenseur.Pti;
            l_COMETH_Data_Ascenseur.dP1 = a_RT_Data_Ascenseur.dP1;
            l_COMETH_Data_Ascenseur.T1 = a_RT_Data_Ascenseur.T1;
            l_COMETH_Data_Ascenseur.dP2 = a_RT_Data_Ascenseur.dP2;
            l_COMETH_Data_Ascenseur.T2 = a_RT_Data_Ascenseur.T2;



            // The zone list is stored as passed, with no check for null or empty.
            l_COMETH_Data_Ascenseur.ZonesConnect = aZoneConnect;

            #endregion

            return l_COMETH_Data_Ascenseur;
        }

        #endregion
    }
}
