/*
 * Validates the input description of an escalator and copies it into the calculation-side
 * escalator object, together with the zones it connects. Convert_Data runs every range check first
 * and throws an InputDataException naming the offending field on the first failure, so an object
 * is returned only when all checks pass. The copy itself converts no units or values.
 */
using System;
using System.Collections.Generic;

using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Services.PreProcessing
{
    internal class Prepro_Escalator_Service
    {

        /// <summary>
        /// Enforced bounds: Netage at least 2, Vnom within 0 to 2.5 inclusive, Theta not above 90,
        /// and every power and travel height zero or more. Zero is accepted wherever a value must
        /// not be negative, so Netage = 2 and Vnom = 0 both pass. Checks run in the order written,
        /// so an input with several bad fields reports only the first.
        /// </summary>
        internal COMETH_Data_Escalator Convert_Data(RT_Data_Escalator a_RT_Data_Escalator, List<Zone_Connect> aZoneConnect)
        {
            COMETH_Data_Escalator anEscalateur = new COMETH_Data_Escalator();

            if (a_RT_Data_Escalator.Netage < 2)
            {
                throw new InputDataException("Escalator: le nombre d'étages Netage doit être supérieur ou égal 2", a_RT_Data_Escalator, "Netage");
            }

            if (a_RT_Data_Escalator.Vnom < 0 || a_RT_Data_Escalator.Vnom > 2.5)
            {
                throw new InputDataException("Escalator: la vitesse nominale de l'escalator doit être comprise entre 0 et 2.5", a_RT_Data_Escalator, "Vnom");
            }

            // Only values above 90 are rejected here; 90 itself passes.
            if (a_RT_Data_Escalator.Theta > 90)
            {
                throw new InputDataException("Escalator: la pente par rapport à l'horizontale doit être comprise entre 0° et 90°", a_RT_Data_Escalator, "theta");
            }

            if (a_RT_Data_Escalator.Pstandby < 0)
            {
                throw new InputDataException("Escalator: la puissance en mode arrêt ne peut pas être inférieure 0", a_RT_Data_Escalator, "Pstandby");
            }
            if (a_RT_Data_Escalator.Pautostart < 0)
            {
                throw new InputDataException("Escalator: la puissance en mode arrêt sans passager ne peut pas être inférieure 0", a_RT_Data_Escalator, "Pautostart");
            }
            if (a_RT_Data_Escalator.Pslowspeed < 0)
            {
                throw new InputDataException("Escalator: la puissance en mode vitesse réduite ne peut pas être inférieure 0", a_RT_Data_Escalator, "Pslowspeed");
            }
            if (a_RT_Data_Escalator.Pnoload_m < 0)
            {
                throw new InputDataException("Escalator: la puissance à vitesse nominale à vide ne peut pas être inférieure 0", a_RT_Data_Escalator, "Pnoload_m");
            }
            if (a_RT_Data_Escalator.Pnoload_d < 0)
            {
                throw new InputDataException("Escalator: la puissance à vitesse nominale à vide ne peut pas être inférieure 0", a_RT_Data_Escalator, "Pnoload_d");
            }
            if (a_RT_Data_Escalator.Poff_d < 0)
            {
                throw new InputDataException("Escalator: les puissances commulées à l'arrêt ne peuvent pas être inférieure 0", a_RT_Data_Escalator, "Poff_d");
            }
            if (a_RT_Data_Escalator.Poff_m < 0)
            {
                throw new InputDataException("Escalator: les puissances commulées à l'arrêt ne peuvent pas être inférieure 0", a_RT_Data_Escalator, "Poff_m");
            }
            if (a_RT_Data_Escalator.H_d < 0)
            {
                throw new InputDataException("Escalator: le Hauteur de déplacement pour les machines assurant la descente ne peut pas être inférieure 0", a_RT_Data_Escalator, "H_d");
            }
            if (a_RT_Data_Escalator.H_m < 0)
            {
                throw new InputDataException("Escalator: le Hauteur de déplacement pour les machines assurant la montée ne peut pas être inférieure 0", a_RT_Data_Escalator, "H_m");
            }


            // Once validation is done, fields are copied as they are. ScVeille and Slowspeed are
            // not checked.
            anEscalateur.Vnom = a_RT_Data_Escalator.Vnom;
            anEscalateur.Index = a_RT_Data_Escalator.Index;
            anEscalateur.Name = a_RT_Data_Escalator.Name;
            anEscalateur.Netage = a_RT_Data_Escalator.Netage;
            anEscalateur.ScVeille = a_RT_Data_Escalator.ScVeille;
            anEscalateur.Slowspeed = a_RT_Data_Escalator.Slowspeed;
            anEscalateur.Pstandby = a_RT_Data_Escalator.Pstandby;
            anEscalateur.Pautostart = a_RT_Data_Escalator.Pautostart;
            anEscalateur.Pslowspeed = a_RT_Data_Escalator.Pslowspeed;
            anEscalateur.Pnoload_d = a_RT_Data_Escalator.Pnoload_d;
            anEscalateur.Pnoload_m = a_RT_Data_Escalator.Pnoload_m;
            anEscalateur.Poff_d = a_RT_Data_Escalator.Poff_d;
            anEscalateur.Poff_m = a_RT_Data_Escalator.Poff_m;
            anEscalateur.Pnoload_m = a_RT_Data_Escalator.Pnoload_m;
            anEscalateur.H_d = a_RT_Data_Escalator.H_d;
            anEscalateur.H_m = a_RT_Data_Escalator.H_m;
            anEscalateur.Theta = a_RT_Data_Escalator.Theta;
            // The zone list is stored by reference, so the escalator shares it with the caller
            // rather than holding a copy.
            anEscalateur.ZonesConnect = aZoneConnect;
            
            return anEscalateur;
        }
    }
}
