using RT2012.Extensions;
using System;
using static WELVILIN.WELVILIN_Data;
using System.Xml.Serialization;

namespace WELVILIN
{
    public class generateur_EJ 
    {
        #region Variables Internes

        #region Propriétés

        /// <summary>
        /// Puissance nominale
        /// </summary>
        [XmlIgnore]
        public double Pngen { get; set; }

        #endregion

        #region Variables de sortie


        /// <summary>
        /// Quantité d’énergie consommée ou enlevée au pas de temps en kcal / h
        /// </summary>
        [XmlIgnore]
        public double Qcons { get; private set; }

        /// <summary>
        /// Quantité d’énergie fournie au pas de temps en kcal / h
        /// </summary>
        [XmlIgnore]
        public double Qfou { get; private set; }

        /// <summary>
        /// Quantité d’énergie résiduelle au pas de temps en kcal / h
        /// </summary>
        [XmlIgnore]
        public double Qrest { get; private set; }

        /// <summary>
        /// Consommation en énergie finale au pas de temps en Wh/pdt ou kJ/p
        /// </summary>
        [XmlIgnore]
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        /// <summary>
        /// Température de charge du générateur en °C
        /// </summary>
        [XmlIgnore]
        public double Tcharge { get; private set; }

        /// <summary>
        /// Pertes des émetteurs de chaleur liées au rendement de fonctionnement du générateur
        /// </summary>
        [XmlIgnore]
        public double Rfonctecs { get; private set; }

        #endregion

        #endregion


        #region Constructeur

        public generateur_EJ()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();

        }
        #endregion


        #region Méthodes

        #region Exécution
        internal void Run(double AQreq)
        {
            // Delivered energy is the request limited by nominal power; the unmet part goes to
            // Qrest.
            Qfou = Math.Min(AQreq, Pngen);

            Qcons = Qfou;
            Qrest = AQreq - Qcons;

            // Load ratio between 0 and 1 for a non-negative request; Pngen of zero gives a
            // division by zero or NaN.
            Tcharge = Qfou / Pngen;

            Rfonctecs = Tcharge;
            // Consumption equals delivered energy, so the direct electric heater is treated as
            // having an efficiency of one.
            Q_Cef_Ecs[RT_Types_Energies.Electricite] = Qcons;
        }

        #endregion

        #endregion
    }
}
