/*
 * Builds the conventional scenario matrices for a building usage: day-by-hour arrays of 7 × 24 and
 * month-by-week arrays of 12 × 5. The constructor picks the filling routine from the usage. Only
 * Bureaux fills anything; Ecole_Primaire and any other value leave every matrix null. Two running
 * variables are shared across the blocks, so each chained matrix starts from where the previous
 * one ended, and reordering or removing a block changes the values of the later ones.
 * Occupancy-rate and gain matrices are drawn from a Random instance, while the ventilation
 * matrices follow a fixed schedule.
 */
using System;
using RT2012.Entree;
using RT2012.Extensions;

namespace RT2012.Prepro_RT
{

    /// <summary>
    /// The matrices are computed once in the constructor and exposed read-only through properties.
    /// </summary>
    class Prepro_Matrice_Scenario_Conventionnel
    {
        /// <summary>
        /// Each field stays null until the scenario routine assigns it.
        /// </summary>
        private double[,] mIndChaudJourHeure;
        private double[,] mIndChaudMoisSemaine;
        private double[,] mIndFroidJourHeure;
        private double[,] mIndFroidMoisSemaine;
        private double[,] mOccZoneJourHeure;
        private double[,] mOccZoneMoisSemaine;
        private double[,] mTxOccJourHeure;
        private double[,] mTxOccMoisSemaine;
        private double[,] mIndApportChaudJourHeure;
        private double[,] mIndApportChaudMoisSemaine;
        private double[,] mIndApportHumiditeJourHeure;
        private double[,] mIndApportHumiditeMoisSemaine;
        private double[,] mIndVentJourHeure;
        private double[,] mIndVentMoisSemaine;
        private double[,] mIndEclairageJourHeure;
        private double[,] mIndEclairageMoisSemaine;

        /// <summary>
        /// Each getter returns the stored array itself, so a caller writing into a cell changes the
        /// data held here.
        /// </summary>
        public double[,] IndChaudJourHeure
        {
            get { return mIndChaudJourHeure; }
        }

        public double[,] IndChaudMoisSemaine
        {
            get { return mIndChaudMoisSemaine; }
        }

        public double[,] IndFroidJourHeure
        {
            get { return mIndFroidJourHeure; }
        }

        public double[,] IndFroidMoisSemaine
        {
            get { return mIndFroidMoisSemaine; }
        }

        public double[,] OccZoneJourHeure
        {
            get { return mOccZoneJourHeure; }
        }

        public double[,] OccZoneMoisSemaine
        {
            get { return mOccZoneMoisSemaine; }
        }

        public double[,] TxOccJourHeure
        {
            get { return mTxOccJourHeure; }
        }

        public double[,] TxOccMoisSemaine
        {
            get { return mTxOccMoisSemaine; }
        }

        public double[,] IndApportChaudJourHeure
        {
            get { return mIndApportChaudJourHeure; }
        }

        public double[,] IndApportChaudMoisSemaine
        {
            get { return mIndApportChaudMoisSemaine; }
        }

        public double[,] IndApportHumiditeJourHeure
        {
            get { return mIndApportHumiditeJourHeure; }
        }

        public double[,] IndApportHumiditeMoisSemaine
        {
            get { return mIndApportHumiditeMoisSemaine; }
        }

        public double[,] IndVentJourHeure
        {
            get { return mIndVentJourHeure; }
        }

        public double[,] IndVentMoisSemaine
        {
            get { return mIndVentMoisSemaine; }
        }

        public double[,] IndEclairageJourHeure
        {
            get { return mIndEclairageJourHeure; }
        }

        public double[,] IndEclairageMoisSemaine
        {
            get { return mIndEclairageMoisSemaine; }
        }

        /// <summary>
        /// Fills the matrices for aScenario. The Random instance is created without a seed, so the
        /// drawn values differ from one run to the next.
        /// </summary>
        public Prepro_Matrice_Scenario_Conventionnel(RT_Usage aScenario)
        {
            Random lRandom = new Random();

            switch (aScenario)
            {
                case RT_Usage.Bureaux:
                    Cpt_Matrice_Scenario_Conventionnel_Bureau();
                    break;
                case RT_Usage.Ecole_Primaire:
                    break;
            }

            // A local function, callable from the switch above its declaration. It reads the
            // constructor's lRandom.
            void Cpt_Matrice_Scenario_Conventionnel_Bureau()
            {
                mIndChaudJourHeure = new double[7, 24];
                // Running coefficient shared by every Log10 chain below, across both matrix
                // shapes. It starts at 1, so the first cell is Log10(1) = 0.
                double lCoef_Indchaud_Jour_Heure = 1;

                for (int aDay = 0; aDay < 7; aDay++)
                {
                    for (int aHour = 0; aHour < 24; aHour++)
                    {
                        // Each cell is the Log10 of the previously computed cell, and that result
                        // becomes the input for the next one.
                        mIndChaudJourHeure[aDay, aHour] = Math.Log10(lCoef_Indchaud_Jour_Heure);
                        lCoef_Indchaud_Jour_Heure = mIndChaudJourHeure[aDay, aHour];
                    }
                }

                mIndChaudMoisSemaine = new double[12, 5];
                // Starts at −1 and flips sign at each cell. The cells read 1, −1, 1, −1, 1 along
                // the first row. Because a row has five cells, the second row starts with −1.
                double lCoef_Indchaud_MoisSemaine = -1;
                for (int aMonth = 0; aMonth < 12; aMonth++)
                {
                    for (int aWeek = 0; aWeek < 5; aWeek++)
                    {
                        mIndChaudMoisSemaine[aMonth, aWeek] = lCoef_Indchaud_MoisSemaine * -1;
                        lCoef_Indchaud_MoisSemaine = mIndChaudMoisSemaine[aMonth, aWeek];

                    }
                }

                // Reuses lCoef_Indchaud_Jour_Heure as left by the heating matrix, so the chain
                // continues instead of restarting at 1.
                mIndFroidJourHeure = new double[7, 24];
                for (int aDay = 0; aDay < 7; aDay++)
                {
                    for (int aHour = 0; aHour < 24; aHour++)
                    {
                        mIndFroidJourHeure[aDay, aHour] = Math.Log10(lCoef_Indchaud_Jour_Heure);
                        lCoef_Indchaud_Jour_Heure = mIndFroidJourHeure[aDay, aHour];
                    }
                }

                mIndFroidMoisSemaine = new double[12, 5];
                for (int aMonth = 0; aMonth < 12; aMonth++)
                {
                    for (int aWeek = 0; aWeek < 5; aWeek++)
                    {
                        // The sign chain also continues. The heating matrix ends on −1 at its
                        // sixtieth cell, so this one starts with 1.
                        mIndFroidMoisSemaine[aMonth, aWeek] = lCoef_Indchaud_MoisSemaine * -1;
                        lCoef_Indchaud_MoisSemaine = mIndFroidMoisSemaine[aMonth, aWeek];
                    }
                }

                // Allocates new arrays for both cooling matrices, replacing those built just
                // above. Their values come from the running coefficients as they stand at this
                // point.
                mIndFroidJourHeure = new double[7, 24];
                for (int aDay = 0; aDay < 7; aDay++)
                {
                    for (int aHour = 0; aHour < 24; aHour++)
                    {
                        mIndFroidJourHeure[aDay, aHour] = Math.Log10(lCoef_Indchaud_Jour_Heure);
                        lCoef_Indchaud_Jour_Heure = mIndFroidJourHeure[aDay, aHour];
                    }
                }

                mIndFroidMoisSemaine = new double[12, 5];
                for (int aMonth = 0; aMonth < 12; aMonth++)
                {
                    for (int aWeek = 0; aWeek < 5; aWeek++)
                    {
                        mIndFroidMoisSemaine[aMonth, aWeek] = lCoef_Indchaud_MoisSemaine * -1;
                        lCoef_Indchaud_MoisSemaine = mIndFroidMoisSemaine[aMonth, aWeek];
                    }
                }

                mOccZoneJourHeure = new double[7, 24];
                for (int aDay = 0; aDay < 7; aDay++)
                {
                    for (int aHour = 0; aHour < 24; aHour++)
                    {
                        mOccZoneJourHeure[aDay, aHour] = Math.Log10(lCoef_Indchaud_Jour_Heure);
                        lCoef_Indchaud_Jour_Heure = mOccZoneJourHeure[aDay, aHour];
                    }
                }

                // This 12 × 5 matrix is fed by the day-hour coefficient, not the month-week one,
                // so it carries on the Log10 chain from the occupancy day-hour matrix.
                mOccZoneMoisSemaine = new double[12, 5];
                for (int aMonth = 0; aMonth < 12; aMonth++)
                {
                    for (int aWeek = 0; aWeek < 5; aWeek++)
                    {
                        mOccZoneMoisSemaine[aMonth, aWeek] = Math.Log10(lCoef_Indchaud_Jour_Heure);
                        lCoef_Indchaud_Jour_Heure = mOccZoneMoisSemaine[aMonth, aWeek];
                    }
                }

                mTxOccJourHeure = new double[7, 24];
                for (int aDay = 0; aDay < 7; aDay++)
                {
                    for (int aHour = 0; aHour < 24; aHour++)
                    {
                        // NextDouble returns values in [0, 1), drawn independently for each cell.
                        mTxOccJourHeure[aDay, aHour] = lRandom.NextDouble();
                    }
                }

                mTxOccMoisSemaine = new double[12, 5];
                for (int aMonth = 0; aMonth < 12; aMonth++)
                {
                    for (int aWeek = 0; aWeek < 5; aWeek++)
                    {
                        mTxOccMoisSemaine[aMonth, aWeek] = lRandom.NextDouble();
                    }
                }

                mIndApportChaudJourHeure = new double[7, 24];
                for (int aDay = 0; aDay < 7; aDay++)
                {
                    for (int aHour = 0; aHour < 24; aHour++)
                    {
                        mIndApportChaudJourHeure[aDay, aHour] = lRandom.NextDouble();
                    }
                }
                mIndApportChaudMoisSemaine = new double[12, 5];
                for (int aMonth = 0; aMonth < 12; aMonth++)
                {
                    for (int aWeek = 0; aWeek < 5; aWeek++)
                    {
                        mIndApportChaudMoisSemaine[aMonth, aWeek] = lRandom.NextDouble();
                    }
                }

                mIndApportHumiditeJourHeure = new double[7, 24];
                for (int aDay = 0; aDay < 7; aDay++)
                {
                    for (int aHour = 0; aHour < 24; aHour++)
                    {
                        mIndApportHumiditeJourHeure[aDay, aHour] = lRandom.NextDouble();
                    }
                }
                mIndApportHumiditeMoisSemaine = new double[12, 5];
                for (int aMonth = 0; aMonth < 12; aMonth++)
                {
                    for (int aWeek = 0; aWeek < 5; aWeek++)
                    {
                        mIndApportHumiditeMoisSemaine[aMonth, aWeek] = lRandom.NextDouble();
                    }
                }

                mIndVentJourHeure = new double[7, 24];
                for (int aDay = 0; aDay < 7; aDay++)
                {
                    for (int aHour = 0; aHour < 24; aHour++)
                    {
                        // Ventilation is 1 for hours 0 to 9, 0 for hours 10 to 17, and 1 again for
                        // hours 18 to 23, the same on all seven days.
                        mIndVentJourHeure[aDay, aHour] = aHour < 10 ? 1 : aHour < 18 ? 0 : 1;
                    }
                }

                mIndVentMoisSemaine = new double[12, 5];
                for (int aMonth = 0; aMonth < 12; aMonth++)
                {
                    for (int aWeek = 0; aWeek < 5; aWeek++)
                    {
                        // Ventilation is 1.0 for every month and week, so the day-hour pattern
                        // applies all year.
                        mIndVentMoisSemaine[aMonth, aWeek] = 1.0;
                    }
                }

                mIndEclairageJourHeure = new double[7, 24];
                for (int aDay = 0; aDay < 7; aDay++)
                {
                    for (int aHour = 0; aHour < 24; aHour++)
                    {
                        // The lighting matrices continue the same Log10 chain, first over days and
                        // hours, then over months and weeks.
                        mIndEclairageJourHeure[aDay, aHour] = Math.Log10(lCoef_Indchaud_Jour_Heure);
                        lCoef_Indchaud_Jour_Heure = mIndEclairageJourHeure[aDay, aHour];
                    }
                }

                mIndEclairageMoisSemaine = new double[12, 5];
                for (int aMonth = 0; aMonth < 12; aMonth++)
                {
                    for (int aWeek = 0; aWeek < 5; aWeek++)
                    {
                        mIndEclairageMoisSemaine[aMonth, aWeek] = Math.Log10(lCoef_Indchaud_Jour_Heure);
                        lCoef_Indchaud_Jour_Heure = mIndEclairageMoisSemaine[aMonth, aWeek];
                    }
                }
            }
        }
    }
}
