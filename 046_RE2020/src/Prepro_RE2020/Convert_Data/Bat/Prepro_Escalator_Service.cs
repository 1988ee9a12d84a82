/*
 * Validates one escalator's input record and converts it into the engine's escalator data object,
 * attaching the list of connected zones passed in by the caller. Every range check runs before any
 * field is copied. An invalid record therefore throws an InputDataException naming the offending
 * field, and no object is returned.
 */
using RE2020.Data_RE2020.Entree.Bat.Data_RT_Ascenseur;
using RE2020.Data_RE2020.Entree.Bat.Data_RT_Escalator;
using RE2020.Extensions;

using System;
using System.Collections.Generic;
namespace RE2020.Prepro_RE2020.Convert_Data.Bat
{
    class Prepro_Escalator_Service
    {
        /// <summary>
        /// Checks run in a fixed order and the first failing one throws, so a record with several
        /// bad fields reports only the earliest one; for example, Netage = 1 together with Vnom = 3
        /// reports Netage.
        /// </summary>
        internal COMETH.Data.Entree.Bat.Data_Escalator.COMETH_Data_Escalator Convert_Data(RT_Data_Escalator a_RT_Data_Escalator, List<COMETH.Moteur.Bat.Ascenseur.Zone_Connect> aZoneConnect)
        {
            var _dataEscalator = new COMETH.Data.Entree.Bat.Data_Escalator.COMETH_Data_Escalator();

            // At least two floors are required: Netage = 2 passes, while 1 or 0 throws.
            if (a_RT_Data_Escalator.Netage < 2)
            {
                throw new InputDataException("Escalator: le nombre d'étages Netage doit être supérieur ou égal 2", a_RT_Data_Escalator, nameof(a_RT_Data_Escalator.Netage));
            }

            // Nominal speed must lie in the closed range 0 to 2.5, so both 0 and 2.5 pass while
            // 2.6 throws.
            if (a_RT_Data_Escalator.Vnom < 0 || a_RT_Data_Escalator.Vnom > 2.5)
            {
                throw new InputDataException("Escalator: la vitesse nominale de l'escalator doit être comprise entre 0 et 2.5", a_RT_Data_Escalator, nameof(a_RT_Data_Escalator.Vnom));
            }

            // Slopes above 90 degrees throw and 90 itself passes; the field name is passed as the
            // literal "theta" rather than through nameof.
            if (a_RT_Data_Escalator.Theta > 90)
            {
                throw new InputDataException("Escalator: la pente par rapport à l'horizontale doit être comprise entre 0° et 90°", a_RT_Data_Escalator, "theta");
            }

            // This check and the power and height checks that follow reject only negative values,
            // so zero is accepted for each of them.
            if (a_RT_Data_Escalator.Pstandby < 0)
            {
                throw new InputDataException("Escalator: la puissance en mode arrêt ne peut pas être inférieure 0", a_RT_Data_Escalator, nameof(a_RT_Data_Escalator.Pstandby));
            }

            if (a_RT_Data_Escalator.Pautostart < 0)
            {
                throw new InputDataException("Escalator: la puissance en mode arrêt sans passager ne peut pas être inférieure 0", a_RT_Data_Escalator, nameof(a_RT_Data_Escalator.Pautostart));
            }

            if (a_RT_Data_Escalator.Pslowspeed < 0)
            {
                throw new InputDataException("Escalator: la puissance en mode vitesse réduite ne peut pas être inférieure 0", a_RT_Data_Escalator, nameof(a_RT_Data_Escalator.Pslowspeed));
            }

            if (a_RT_Data_Escalator.Pnoload_m < 0)
            {
                throw new InputDataException("Escalator: la puissance à vitesse nominale à vide ne peut pas être inférieure 0", a_RT_Data_Escalator, nameof(a_RT_Data_Escalator.Pnoload_m));
            }

            if (a_RT_Data_Escalator.Pnoload_d < 0)
            {
                throw new InputDataException("Escalator: la puissance à vitesse nominale à vide ne peut pas être inférieure 0", a_RT_Data_Escalator, nameof(a_RT_Data_Escalator.Pnoload_d));
            }

            if (a_RT_Data_Escalator.Poff_d < 0)
            {
                throw new InputDataException("Escalator: les puissances commulées à l'arrêt ne peuvent pas être inférieure 0", a_RT_Data_Escalator, nameof(a_RT_Data_Escalator.Poff_d));
            }

            if (a_RT_Data_Escalator.Poff_m < 0)
            {
                throw new InputDataException("Escalator: les puissances commulées à l'arrêt ne peuvent pas être inférieure 0", a_RT_Data_Escalator, nameof(a_RT_Data_Escalator.Poff_m));
            }

            if (a_RT_Data_Escalator.H_d < 0)
            {
                throw new InputDataException("Escalator: le Hauteur de déplacement pour les machines assurant la descente ne peut pas être inférieure 0", a_RT_Data_Escalator, nameof(a_RT_Data_Escalator.H_d));
            }

            if (a_RT_Data_Escalator.H_m < 0)
            {
                throw new InputDataException("Escalator: le Hauteur de déplacement pour les machines assurant la montée ne peut pas être inférieure 0", a_RT_Data_Escalator, nameof(a_RT_Data_Escalator.H_m));
            }
            // From here the validated fields are copied across one to one without conversion;
            // ScVeille and Slowspeed are copied as well, although no check above tests them.
            _dataEscalator.Vnom = a_RT_Data_Escalator.Vnom;
            _dataEscalator.Index = a_RT_Data_Escalator.Index;
            _dataEscalator.Name = a_RT_Data_Escalator.Name;
            _dataEscalator.Netage = a_RT_Data_Escalator.Netage;
            _dataEscalator.ScVeille = a_RT_Data_Escalator.ScVeille;
            _dataEscalator.Slowspeed = a_RT_Data_Escalator.Slowspeed;
            _dataEscalator.Pstandby = a_RT_Data_Escalator.Pstandby;
            _dataEscalator.Pautostart = a_RT_Data_Escalator.Pautostart;
            _dataEscalator.Pslowspeed = a_RT_Data_Escalator.Pslowspeed;
            _dataEscalator.Pnoload_d = a_RT_Data_Escalator.Pnoload_d;
            _dataEscalator.Pnoload_m = a_RT_Data_Escalator.Pnoload_m;
            _dataEscalator.Poff_d = a_RT_Data_Escalator.Poff_d;
            _dataEscalator.Poff_m = a_RT_Data_Escalator.Poff_m;
            _dataEscalator.Pnoload_m = a_RT_Data_Escalator.Pnoload_m;
            _dataEscalator.H_d = a_RT_Data_Escalator.H_d;
            _dataEscalator.H_m = a_RT_Data_Escalator.H_m;
            _dataEscalator.Theta = a_RT_Data_Escalator.Theta;

            // The caller's zone list is attached as given; this method performs no null or
            // emptiness check on it.
            _dataEscalator.ZonesConnect = aZoneConnect;

            return _dataEscalator;
        }
    }
}
