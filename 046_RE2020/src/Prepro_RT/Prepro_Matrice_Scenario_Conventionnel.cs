using System;
using RE2020.Extensions;

namespace RE2020.Prepro_RT
{
    /// <summary>
    /// Builds conventional schedule matrices for one usage. Day/hour matrices are 7 × 24 (day of
    /// week, hour) and month/week matrices are 12 × 5 (month, week). The getters return the arrays
    /// themselves, so every caller shares them and can modify them.
    /// </summary>
    class Prepro_Matrice_Scenario_Conventionnel
    {
        #region Propriété

        private Double[,] mIndChaudJourHeure;
        private Double[,] mIndChaudMoisSemaine;
        private Double[,] mIndFroidJourHeure;
        private Double[,] mIndFroidMoisSemaine;
        private Double[,] mOccZoneJourHeure;
        private Double[,] mOccZoneMoisSemaine;
        private Double[,] mTxOccJourHeure;
        private Double[,] mTxOccMoisSemaine;
        private Double[,] mIndApportChaudJourHeure;
        private Double[,] mIndApportChaudMoisSemaine;
        private Double[,] mIndApportHumiditeJourHeure;
        private Double[,] mIndApportHumiditeMoisSemaine;
        private Double[,] mIndVentJourHeure;
        private Double[,] mIndVentMoisSemaine;
        private Double[,] mIndEclairageJourHeure;
        private Double[,] mIndEclairageMoisSemaine;
        #endregion
        #region accesseur des propriétés


        /// <summary>
        /// Tableau des indicateurs de fonctionnement des systèmes de chauffage selon le jour de la semaine et l'heure
        /// </summary>
        public double[,] IndChaudJourHeure { get { return mIndChaudJourHeure; } }

        /// <summary>
        /// Tableau des indicateurs de fonctionnement des systèmes de chauffage selon le mois de l'année et le jour de la semaine
        /// </summary>
        public double[,] IndChaudMoisSemaine { get { return mIndChaudMoisSemaine; } }

        /// <summary>
        /// Tableau des indicateurs de fonctionnement des systèmes de refroidissement selon le jour de la semaine et l'heure
        /// </summary>
        public double[,] IndFroidJourHeure { get { return mIndFroidJourHeure; } }

        /// <summary>
        /// Tableau des indicateurs de fonctionnement des systèmes de refroidissement selon le mois de l'année et le jour de la semaine
        /// </summary>
        public double[,] IndFroidMoisSemaine { get { return mIndFroidMoisSemaine; } }

        /// <summary>
        /// Tableau des taux d'occupation des zones selon le jour de la semaine et l'heure
        /// </summary>
        public double[,] OccZoneJourHeure { get { return mOccZoneJourHeure; } }

        /// <summary>
        /// Tableau des taux d'occupation des zones selon le mois de l'année et le jour de la semaine
        /// </summary>
        public double[,] OccZoneMoisSemaine { get { return mOccZoneMoisSemaine; } }

        /// <summary>
        /// Tableau des taux d'occupation selon le jour de la semaine et l'heure
        /// </summary>
        public double[,] TxOccJourHeure { get { return mTxOccJourHeure; } }

        /// <summary>
        /// Tableau des taux d'occupation selon le mois de l'année et le jour de la semaine
        /// </summary>
        public double[,] TxOccMoisSemaine { get { return mTxOccMoisSemaine; } }

        /// <summary>
        /// Tableau des indicateurs des apports thermiques dus à l'occupation selon le jour de la semaine et l'heure
        /// </summary>
        public double[,] IndApportChaudJourHeure { get { return mIndApportChaudJourHeure; } }

        /// <summary>
        /// Tableau des indicateurs des apports thermiques dus à l'occupation selon le mois de l'année et le jour de la semaine
        /// </summary>
        public double[,] IndApportChaudMoisSemaine { get { return mIndApportChaudMoisSemaine; } }

        /// <summary>
        /// Tableau des indicateurs des apports dus à l'humidité selon le jour de la semaine et l'heure
        /// </summary>
        public double[,] IndApportHumiditeJourHeure { get { return mIndApportHumiditeJourHeure; } }

        /// <summary>
        /// Tableau des indicateurs des apports dus à l'humidité selon le mois de l'année et le jour de la semaine
        /// </summary>
        public double[,] IndApportHumiditeMoisSemaine { get { return mIndApportHumiditeMoisSemaine; } }

        /// <summary>
        /// Tableau des indicateurs des apports dus à la ventilation selon le jour de la semaine et l'heure
        /// </summary>
        public double[,] IndVentJourHeure { get { return mIndVentJourHeure; } }

        /// <summary>
        /// Tableau des indicateurs des apports dus à la ventilation selon le mois de l'année et le jour de la semaine
        /// </summary>
        public double[,] IndVentMoisSemaine { get { return mIndVentMoisSemaine; } }

        /// <summary>
        /// Tableau des indicateurs des apports dus à l'éclairage selon le jour de la semaine et l'heure
        /// </summary>
        public double[,] IndEclairageJourHeure { get { return mIndEclairageJourHeure; } }

        /// <summary>
        /// Tableau des indicateurs des apports dus à l'éclairage selon le mois de l'année et le jour de la semaine
        /// </summary>
        public double[,] IndEclairageMoisSemaine { get { return mIndEclairageMoisSemaine; } }
        #endregion

        /// <summary>
        /// Contructeur
        /// </summary>
        /// <param name="aScenario">Les différentes lignes de l'objet</param>
        public Prepro_Matrice_Scenario_Conventionnel(RT_Usage aScenario)
        {
            // Each NextDouble value lies in [0, 1).
            Random rnd = new Random(); // Pas de seed => random reste aléatoire

            // Only MONO_FAMILIAL fills the matrices. For any other usage every field stays null,
            // and each getter returns null.
            switch (aScenario)
            {
                case RT_Usage.MONO_FAMILIAL:
                    {
                        //calcul des matrices Jours/Heures
                        mIndChaudJourHeure = new Double[7, 24];
                        // dblValMax and dblInterval carry over from one matrix to the next and are
                        // never reset. Each matrix therefore starts from where the previous one
                        // ended, and reordering or removing a block changes the values of every
                        // block after it.
                        double dblValMax = 1;
                        double dblInterval;
                        for (int i = 0; i < 7; i++)
                        {
                            for (int j = 0; j < 24; j++)
                            {
                                mIndChaudJourHeure[i, j] = Math.Log10(dblValMax);
                                dblValMax = mIndChaudJourHeure[i, j];
                            }
                        }

                        //Indicateur Mois du chauffage et d'ECS
                        mIndChaudMoisSemaine = new Double[12, 5];
                        // The sign alternates cell by cell in row-major order, starting at 1. With
                        // 5 columns, each row starts with the opposite sign of the row above: row
                        // 0 is 1, -1, 1, -1, 1 and row 1 is -1, 1, -1, 1, -1.
                        dblInterval = -1;
                        for (int i = 0; i < 12; i++)
                        {
                            for (int j = 0; j < 5; j++)
                            {
                                mIndChaudMoisSemaine[i, j] = dblInterval * -1;
                                dblInterval = mIndChaudMoisSemaine[i, j];
                            }
                        }

                        //calcul des matrices Jours/Heures
                        mIndFroidJourHeure = new Double[7, 24];
                        for (int i = 0; i < 7; i++)
                        {
                            for (int j = 0; j < 24; j++)
                            {
                                mIndFroidJourHeure[i, j] = Math.Log10(dblValMax);
                                dblValMax = mIndFroidJourHeure[i, j];
                            }
                        }

                        // The previous month/week matrix has 60 cells, an even count, so
                        // dblInterval ends at -1. This matrix therefore starts at 1 again and
                        // repeats the same pattern.
                        mIndFroidMoisSemaine = new Double[12, 5];
                        for (int i = 0; i < 12; i++)
                        {
                            for (int j = 0; j < 5; j++)
                            {
                                mIndFroidMoisSemaine[i, j] = dblInterval * -1;
                                dblInterval = mIndFroidMoisSemaine[i, j];
                            }
                        }

                        //calcul des matrices Jours/Heures
                        mIndFroidJourHeure = new Double[7, 24];
                        for (int i = 0; i < 7; i++)
                        {
                            for (int j = 0; j < 24; j++)
                            {
                                mIndFroidJourHeure[i, j] = Math.Log10(dblValMax);
                                dblValMax = mIndFroidJourHeure[i, j];
                            }
                        }

                        mIndFroidMoisSemaine = new Double[12, 5];
                        for (int i = 0; i < 12; i++)
                        {
                            for (int j = 0; j < 5; j++)
                            {
                                mIndFroidMoisSemaine[i, j] = dblInterval * -1;
                                dblInterval = mIndFroidMoisSemaine[i, j];
                            }
                        }


                        //calcul des matrices Jours/Heures
                        mOccZoneJourHeure = new Double[7, 24];
                        for (int i = 0; i < 7; i++)
                        {
                            for (int j = 0; j < 24; j++)
                            {
                                mOccZoneJourHeure[i, j] = Math.Log10(dblValMax);
                                dblValMax = mOccZoneJourHeure[i, j];
                            }
                        }

                        mOccZoneMoisSemaine = new Double[12, 5];
                        for (int i = 0; i < 12; i++)
                        {
                            for (int j = 0; j < 5; j++)
                            {
                                mOccZoneMoisSemaine[i, j] = Math.Log10(dblValMax);
                                dblValMax = mOccZoneMoisSemaine[i, j];
                            }
                        }

                        //calcul des matrices Jours/Heures
                        mTxOccJourHeure = new Double[7, 24];
                        // Occupancy rates are drawn independently for each cell, so two instances
                        // built for the same usage hold different values.
                        for (int i = 0; i < 7; i++)
                        {
                            for (int j = 0; j < 24; j++)
                            {
                                mTxOccJourHeure[i, j] = rnd.NextDouble();
                            }
                        }

                        mTxOccMoisSemaine = new Double[12, 5];
                        for (int i = 0; i < 12; i++)
                        {
                            for (int j = 0; j < 5; j++)
                            {
                                mTxOccMoisSemaine[i, j] = rnd.NextDouble();
                            }
                        }

                        //calcul des matrices Jours/Heures
                        mIndApportChaudJourHeure = new Double[7, 24];
                        for (int i = 0; i < 7; i++)
                        {
                            for (int j = 0; j < 24; j++)
                            {
                                mIndApportChaudJourHeure[i, j] = rnd.NextDouble();
                            }
                        }

                        mIndApportChaudMoisSemaine = new Double[12, 5];
                        for (int i = 0; i < 12; i++)
                        {
                            for (int j = 0; j < 5; j++)
                            {
                                mIndApportChaudMoisSemaine[i, j] = rnd.NextDouble();
                            }
                        }

                        //calcul des matrices Jours/Heures
                        mIndApportHumiditeJourHeure = new Double[7, 24];
                        for (int i = 0; i < 7; i++)
                        {
                            for (int j = 0; j < 24; j++)
                            {
                                mIndApportHumiditeJourHeure[i, j] = rnd.NextDouble();
                            }
                        }

                        mIndApportHumiditeMoisSemaine = new Double[12, 5];
                        for (int i = 0; i < 12; i++)
                        {
                            for (int j = 0; j < 5; j++)
                            {
                                mIndApportHumiditeMoisSemaine[i, j] = rnd.NextDouble();
                            }
                        }


                        //calcul des matrices Jours/Heures
                        mIndVentJourHeure = new Double[7, 24];
                        for (int i = 0; i < 7; i++)
                        {
                            for (int j = 0; j < 24; j++)
                            {
                                // Ventilation is on (1) from hour 0 to 9 and from hour 18 to 23,
                                // and off (0) from hour 10 to 17, on all seven days.
                                mIndVentJourHeure[i, j] = ((j < 10) ? 1 : ((j < 18) ? 0 : 1));
                            }
                        }

                        mIndVentMoisSemaine = new Double[12, 5];
                        for (int i = 0; i < 12; i++)
                        {
                            for (int j = 0; j < 5; j++)
                            {
                                // Ventilation applies in every week of every month.
                                mIndVentMoisSemaine[i, j] = 1;
                            }
                        }

                        //calcul des matrices Jours/Heures
                        mIndEclairageJourHeure = new Double[7, 24];
                        for (int i = 0; i < 7; i++)
                        {
                            for (int j = 0; j < 24; j++)
                            {
                                mIndEclairageJourHeure[i, j] = Math.Log10(dblValMax);
                                dblValMax = mIndEclairageJourHeure[i, j];
                            }
                        }

                        mIndEclairageMoisSemaine = new Double[12, 5];
                        for (int i = 0; i < 12; i++)
                        {
                            for (int j = 0; j < 5; j++)
                            {
                                mIndEclairageMoisSemaine[i, j] = Math.Log10(dblValMax);
                                dblValMax = mIndEclairageMoisSemaine[i, j];
                            }
                        }
                        break;
                    }

                // No matrix is built for this usage, so every getter returns null.
                case RT_Usage.MULTI_FAMILIAL:
                    {

                        break;
                    }

            }
        }
    }
}
