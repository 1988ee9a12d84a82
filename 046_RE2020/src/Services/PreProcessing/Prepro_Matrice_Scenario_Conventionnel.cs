/*
 * Builds schedule matrices for a zone usage, one 7 by 24 and one 12 by 5 for each of IndChaud,
 * IndFroid, OccZone, TxOcc, IndApportChaud, IndApportHumidite, IndVent and IndEclairage. All
 * filling happens in the constructor, and only for Maison_individuelle, so any other usage leaves
 * every property null. Values come from a Log10 chain whose running value carries from one matrix
 * into the next, from a sign-flipping sequence, from an unseeded Random, and from a fixed 0/1
 * pattern for IndVent.
 */
using System;

namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// The properties have no setters, but they hand out the arrays themselves, so callers can
    /// change cells.
    /// </summary>
    internal class Prepro_Matrice_Scenario_Conventionnel
    {
        #region Attributes
        /// <summary>
        /// Each JourHeure field gets 7 rows of 24 and each MoisSemaine field 12 rows of 5.
        /// </summary>
        double[,] mIndChaudJourHeure;
        double[,] mIndChaudMoisSemaine;
        double[,] mIndFroidJourHeure;
        double[,] mIndFroidMoisSemaine;
        double[,] mOccZoneJourHeure;
        double[,] mOccZoneMoisSemaine;
        double[,] mTxOccJourHeure;
        double[,] mTxOccMoisSemaine;
        double[,] mIndApportChaudJourHeure;
        double[,] mIndApportChaudMoisSemaine;
        double[,] mIndApportHumiditeJourHeure;
        double[,] mIndApportHumiditeMoisSemaine;
        double[,] mIndVentJourHeure;
        double[,] mIndVentMoisSemaine;
        double[,] mIndEclairageJourHeure;
        double[,] mIndEclairageMoisSemaine;
        #endregion

        #region Properties
        public double[,] IndChaudJourHeure
        {
            get
            {
                return mIndChaudJourHeure;
            }
        }
        public double[,] IndChaudMoisSemaine
        {
            get
            {
                return mIndChaudMoisSemaine;
            }
        }
        public double[,] IndFroidJourHeure
        {
            get
            {
                return mIndFroidJourHeure;
            }
        }
        public double[,] IndFroidMoisSemaine
        {
            get
            {
                return mIndFroidMoisSemaine;
            }
        }
        public double[,] OccZoneJourHeure
        {
            get
            {
                return mOccZoneJourHeure;
            }
        }
        public double[,] OccZoneMoisSemaine
        {
            get
            {
                return mOccZoneMoisSemaine;
            }
        }
        public double[,] TxOccJourHeure
        {
            get
            {
                return mTxOccJourHeure;
            }
        }
        public double[,] TxOccMoisSemaine
        {
            get
            {
                return mTxOccMoisSemaine;
            }
        }
        public double[,] IndApportChaudJourHeure
        {
            get
            {
                return mIndApportChaudJourHeure;
            }
        }
        public double[,] IndApportChaudMoisSemaine
        {
            get
            {
                return mIndApportChaudMoisSemaine;
            }
        }
        public double[,] IndApportHumiditeJourHeure
        {
            get
            {
                return mIndApportHumiditeJourHeure;
            }
        }
        public double[,] IndApportHumiditeMoisSemaine
        {
            get
            {
                return mIndApportHumiditeMoisSemaine;
            }
        }
        public double[,] IndVentJourHeure
        {
            get
            {
                return mIndVentJourHeure;
            }
        }
        public double[,] IndVentMoisSemaine
        {
            get
            {
                return mIndVentMoisSemaine;
            }
        }
        public double[,] IndEclairageJourHeure
        {
            get
            {
                return mIndEclairageJourHeure;
            }
        }
        public double[,] IndEclairageMoisSemaine
        {
            get
            {
                return mIndEclairageMoisSemaine;
            }
        }
        #endregion



        /// <summary>
        /// Constructor - Prepro_Matrice_Scenario_Conventionnel
        /// </summary>
        /// <param name="aScenario">Usage de la zone</param>
        public Prepro_Matrice_Scenario_Conventionnel(RT_Usage aScenario)
        {
            // Random is created without a seed, so the TxOcc and IndApport matrices take different
            // values on each construction.
            Random rdm = new Random();
            // This is the only usage handled; for any other value the constructor fills nothing
            // and every property stays null.
            if (aScenario == RT_Usage.Maison_individuelle)
            {
                mIndChaudJourHeure = new double[7, 24];
                // Valeur is shared by every Log10 chain below and is never reset, so each chain
                // continues from where the previous one stopped.
                double Valeur = 1;
                for (int i = 0; i < 7; i++)
                {
                    for (int j = 0; j < 24; j++)
                    {
                        // Each cell is Log10 of the previous cell: [0,0] is Log10(1) = 0 and [0,1]
                        // is Log10(0) = negative infinity. From [0,2] on, Log10 of a negative
                        // value or NaN gives NaN, so Valeur leaves this matrix as NaN.
                        mIndChaudJourHeure[i, j] = Math.Log10(Valeur);
                        Valeur = mIndChaudJourHeure[i, j];
                    }
                }

                mIndChaudMoisSemaine = new double[12, 5];
                // ValeurMS starts at -1, so the first cell, -1 * -1, is 1.
                double ValeurMS = 1 * -1;
                for (int k = 0; k < 12; k++)
                {
                    for (int l = 0; l < 5; l++)
                    {
                        // Each cell negates the previous one, giving 1, -1, 1 in row-major order.
                        // With 5 columns, the rows alternate between starting at 1 and starting at
                        // -1. After 60 cells ValeurMS ends at -1, so the next sign sequence starts
                        // at 1 again.
                        mIndChaudMoisSemaine[k, l] = ValeurMS * -1;
                        ValeurMS = mIndChaudMoisSemaine[k, l];
                    }
                }

                mIndFroidJourHeure = new double[7, 24];
                for (int i = 0; i < 7; i++)
                {
                    for (int j = 0; j < 24; j++)
                    {
                        // Valeur is already NaN after the IndChaud chain, so every cell here is
                        // NaN.
                        mIndFroidJourHeure[i, j] = Math.Log10(Valeur);
                        Valeur = mIndFroidJourHeure[i, j];
                    }
                }

                mIndFroidMoisSemaine = new double[12, 5];
                for (int k = 0; k < 12; k++)
                {
                    for (int l = 0; l < 5; l++)
                    {
                        // This continues ValeurMS from IndChaudMoisSemaine, and because that ended
                        // at -1, this matrix gets the same alternating pattern.
                        mIndFroidMoisSemaine[k, l] = ValeurMS * -1;
                        ValeurMS = mIndFroidMoisSemaine[k, l];
                    }
                }

                // New IndFroid arrays replace the ones just filled. With Valeur still NaN and
                // ValeurMS back at -1, their contents match the previous ones.
                mIndFroidJourHeure = new double[7, 24];
                for (int i = 0; i < 7; i++)
                {
                    for (int j = 0; j < 24; j++)
                    {
                        mIndFroidJourHeure[i, j] = Math.Log10(Valeur);
                        Valeur = mIndFroidJourHeure[i, j];
                    }
                }

                mIndFroidMoisSemaine = new double[12, 5];
                for (int k = 0; k < 12; k++)
                {
                    for (int l = 0; l < 5; l++)
                    {
                        mIndFroidMoisSemaine[k, l] = ValeurMS * -1;
                        ValeurMS = mIndFroidMoisSemaine[k, l];
                    }
                }

                mOccZoneJourHeure = new double[7, 24];
                for (int i = 0; i < 7; i++)
                {
                    for (int j = 0; j < 24; j++)
                    {
                        mOccZoneJourHeure[i, j] = Math.Log10(Valeur);
                        Valeur = mOccZoneJourHeure[i, j];
                    }
                }

                mOccZoneMoisSemaine = new double[12, 5];
                for (int k = 0; k < 12; k++)
                {
                    for (int l = 0; l < 5; l++)
                    {
                        // This MoisSemaine matrix uses the Log10 chain rather than the sign
                        // sequence, so its cells are NaN as well.
                        mOccZoneMoisSemaine[k, l] = Math.Log10(Valeur);
                        Valeur = mOccZoneMoisSemaine[k, l];
                    }
                }

                mTxOccJourHeure = new double[7, 24];
                for (int i = 0; i < 7; i++)
                {
                    for (int j = 0; j < 24; j++)
                    {
                        // NextDouble returns values in [0, 1), so TxOcc and the IndApport matrices
                        // below hold random fractions in that range.
                        mTxOccJourHeure[i, j] = rdm.NextDouble();
                    }
                }

                mTxOccMoisSemaine = new double[12, 5];
                for (int k = 0; k < 12; k++)
                {
                    for (int l = 0; l < 5; l++)
                    {
                        mTxOccMoisSemaine[k, l] = rdm.NextDouble();
                    }
                }

                mIndApportChaudJourHeure = new double[7, 24];
                for (int i = 0; i < 7; i++)
                {
                    for (int j = 0; j < 24; j++)
                    {
                        mIndApportChaudJourHeure[i, j] = rdm.NextDouble();
                    }
                }

                mIndApportChaudMoisSemaine = new double[12, 5];
                for (int k = 0; k < 12; k++)
                {
                    for (int l = 0; l < 5; l++)
                    {
                        mIndApportChaudMoisSemaine[k, l] = rdm.NextDouble();
                    }
                }

                mIndApportHumiditeJourHeure = new double[7, 24];
                for (int i = 0; i < 7; i++)
                {
                    for (int j = 0; j < 24; j++)
                    {
                        mIndApportHumiditeJourHeure[i, j] = rdm.NextDouble();
                    }
                }

                mIndApportHumiditeMoisSemaine = new double[12, 5];
                for (int k = 0; k < 12; k++)
                {
                    for (int l = 0; l < 5; l++)
                    {
                        mIndApportHumiditeMoisSemaine[k, l] = rdm.NextDouble();
                    }
                }

                mIndVentJourHeure = new double[7, 24];
                for (int i = 0; i < 7; i++)
                {
                    for (int j = 0; j < 24; j++)
                    {
                        // For column j, values 0 to 9 and 18 to 23 give 1 and 10 to 17 give 0,
                        // identically on all 7 rows; for example, j = 9 gives 1 and j = 10 gives
                        // 0.
                        mIndVentJourHeure[i, j] = (j < 10) || (j >= 18) ? 1 : 0;
                    }
                }

                mIndVentMoisSemaine = new double[12, 5];
                for (int k = 0; k < 12; k++)
                {
                    for (int l = 0; l < 5; l++)
                    {
                        // Every cell is 1, so IndVent varies only along the 24 columns of the
                        // JourHeure matrix.
                        mIndVentMoisSemaine[k, l] = 1;
                    }
                }

                mIndEclairageJourHeure = new double[7, 24];
                for (int i = 0; i < 7; i++)
                {
                    for (int j = 0; j < 24; j++)
                    {
                        // This is still the shared chain, so both IndEclairage matrices come out
                        // NaN.
                        mIndEclairageJourHeure[i, j] = Math.Log10(Valeur);
                        Valeur = mIndEclairageJourHeure[i, j];
                    }
                }

                mIndEclairageMoisSemaine = new double[12, 5];
                for (int k = 0; k < 12; k++)
                {
                    for (int l = 0; l < 5; l++)
                    {
                        mIndEclairageMoisSemaine[k, l] = Math.Log10(Valeur);
                        Valeur = mIndEclairageMoisSemaine[k, l];
                    }
                }
            }

            return;
        }
    }
}
