/*
 * Validates one lift's input record and converts it into the engine's lift data object, attaching
 * the connected zone list supplied by the caller. Most checks run first, but the payload and speed
 * range checks sit among the field copies. Because each failure throws before the method returns,
 * no object is returned for bad input. Some checks apply only to certain records: the balancing
 * coefficient is tested only for non-hydraulic machines, and the standby parameters only when
 * ScVeille is Oui.
 */
using RE2020.Data_RE2020.Entree.Bat.Data_RT_Ascenseur;
using RE2020.Extensions;
using System;
using System.Collections.Generic;
namespace RE2020.Prepro_RT
{
    class Prepro_Asenceur_Service
    {
        internal COMETH.Data.Entree.Bat.Data_Ascenseur.COMETH_Data_Ascenseur Convert_Data(RE2020.Data_RE2020.Entree.Bat.Data_RT_Ascenseur.RT_Data_Ascenseur a_RT_Data_Ascenseur, List<COMETH.Moteur.Bat.Ascenseur.Zone_Connect> aZoneConnect)
        {
            var _dataAcenseur = new COMETH.Data.Entree.Bat.Data_Ascenseur.COMETH_Data_Ascenseur();

            // Travel height must be strictly positive, so H = 0 throws.
            if (a_RT_Data_Ascenseur.H <= 0)
            {
                throw new InputDataException("Ascenseur: la course de l'ascenseur H doit être positive", a_RT_Data_Ascenseur, nameof(a_RT_Data_Ascenseur.H));
            }

            if (a_RT_Data_Ascenseur.Netage < 1)
            {
                throw new InputDataException("Ascenseur: le nombre d'étages Netage doit être supérieur ou égal 1", a_RT_Data_Ascenseur, nameof(a_RT_Data_Ascenseur.Netage));
            }

            // Payload must exceed 75 strictly, so Q = 75 throws and 76 passes; with the upper
            // check further down, the accepted range is above 75 up to and including 2500.
            if (a_RT_Data_Ascenseur.Q <= 75)
            {
                throw new InputDataException("Ascenseur: la charge utile de la cabine doit être supérieure à 75kg", a_RT_Data_Ascenseur, nameof(a_RT_Data_Ascenseur.Q));
            }

            // For any machine type other than Hydraulique, Cp must lie in ]0,1], so 0 throws and 1
            // passes; hydraulic records skip this check because their Cp is replaced below.
            if ((a_RT_Data_Ascenseur.Cp <= 0 || a_RT_Data_Ascenseur.Cp > 1) && a_RT_Data_Ascenseur.TechMac != Extensions.E_Typologie_Ascenseur.Hydraulique)
            {
                throw new InputDataException("Ascenseur: le coefficient d'équilibrage Cp doit être compris dans l'intervalle ]0,1] dans le cas d'une technologie hydraulique", a_RT_Data_Ascenseur, nameof(a_RT_Data_Ascenseur.Cp));
            }

            // The standby checks apply only when ScVeille is Oui; with any other value, Pti, dP1,
            // dP2, T1 and T2 are copied unchecked. Pti must be strictly positive, while the others
            // need only be non-negative.
            if (a_RT_Data_Ascenseur.Pti <= 0 && a_RT_Data_Ascenseur.ScVeille == Extensions.RT_Oui_Non.Oui)
            {
                throw new InputDataException("Ascenseur: la puissance totale de veille Pti doit être positive", a_RT_Data_Ascenseur, nameof(a_RT_Data_Ascenseur.Pti));
            }

            if (a_RT_Data_Ascenseur.dP1 < 0 && a_RT_Data_Ascenseur.ScVeille == Extensions.RT_Oui_Non.Oui)
            {
                throw new InputDataException("Ascenseur: dP1 doit être positif ou nul.", a_RT_Data_Ascenseur, nameof(a_RT_Data_Ascenseur.dP1));
            }

            if (a_RT_Data_Ascenseur.dP2 < 0 && a_RT_Data_Ascenseur.ScVeille == Extensions.RT_Oui_Non.Oui)
            {
                throw new InputDataException("Ascenseur: dP2 doit être positif ou nul.", a_RT_Data_Ascenseur, nameof(a_RT_Data_Ascenseur.dP2));
            }

            if (a_RT_Data_Ascenseur.T1 < 0 && a_RT_Data_Ascenseur.ScVeille == Extensions.RT_Oui_Non.Oui)
            {
                throw new InputDataException("Ascenseur: T1 doit être positif ou nul.", a_RT_Data_Ascenseur, nameof(a_RT_Data_Ascenseur.T1));
            }

            if (a_RT_Data_Ascenseur.T2 < 0 && a_RT_Data_Ascenseur.ScVeille == Extensions.RT_Oui_Non.Oui)
            {
                throw new InputDataException("Ascenseur: T2 doit être positif ou nul.", a_RT_Data_Ascenseur, nameof(a_RT_Data_Ascenseur.T2));
            }

            // Hydraulic machines always receive the fixed Cp of -1.2 whatever value was entered;
            // every other type keeps the validated input value.
            if (a_RT_Data_Ascenseur.TechMac == E_Typologie_Ascenseur.Hydraulique)
                _dataAcenseur.Cp = -1.2;
            else
                _dataAcenseur.Cp = a_RT_Data_Ascenseur.Cp;


            _dataAcenseur.H = a_RT_Data_Ascenseur.H;
            _dataAcenseur.Index = a_RT_Data_Ascenseur.Index;
            _dataAcenseur.Name = a_RT_Data_Ascenseur.Name;
            _dataAcenseur.Netage = a_RT_Data_Ascenseur.Netage;
            // Unlike the earlier checks, this message and the speed message below include the
            // lift's Index, which helps locate the record when several lifts are converted.
            if (a_RT_Data_Ascenseur.Q < 0 || a_RT_Data_Ascenseur.Q > 2500)
                throw new InputDataException("La charge utile de l'ascenseur " + a_RT_Data_Ascenseur.Index.ToString() + " doit être comprise entre 0 et 2500 kg.", a_RT_Data_Ascenseur, nameof(a_RT_Data_Ascenseur.Q));

            _dataAcenseur.Q = a_RT_Data_Ascenseur.Q;
            _dataAcenseur.Q = a_RT_Data_Ascenseur.Q;
            _dataAcenseur.TechMac = a_RT_Data_Ascenseur.TechMac;
            // Speed must be above 0 and at most 2.5, so V = 0 throws and V = 2.5 passes.
            if (a_RT_Data_Ascenseur.V <= 0 || a_RT_Data_Ascenseur.V > 2.5)
                throw new InputDataException("La vitesse nominale de l'ascenseur " + a_RT_Data_Ascenseur.Index.ToString() + " doit être comprise entre 0 et 2.5 m/s.", a_RT_Data_Ascenseur, nameof(a_RT_Data_Ascenseur.V));

            _dataAcenseur.V = a_RT_Data_Ascenseur.V;

            // The Oui/Non input enum becomes a bool, and any value other than Oui maps to false.
            if (a_RT_Data_Ascenseur.ScVeille == Extensions.RT_Oui_Non.Oui)
                _dataAcenseur.ScVeille = true;
            else
                _dataAcenseur.ScVeille = false;

            _dataAcenseur.Pti = a_RT_Data_Ascenseur.Pti;
            _dataAcenseur.dP1 = a_RT_Data_Ascenseur.dP1;
            _dataAcenseur.T1 = a_RT_Data_Ascenseur.T1;
            _dataAcenseur.dP2 = a_RT_Data_Ascenseur.dP2;
            _dataAcenseur.T2 = a_RT_Data_Ascenseur.T2;

            _dataAcenseur.ZonesConnect = aZoneConnect;

            return _dataAcenseur;
        }
    }
}
