using System;
using System.Xml.Serialization;

namespace COMETH.Extensions.Cadenceur
{
    /// <summary>
    /// Calendar matrix of the scheduler, built in the constructor.
    /// </summary>
    public class COMETH_Matrice_Cadenceur_Fr_Metro: NORBEMEX_Matrice_Cadenceur
    {
        private int[,] m_Matrice_Cadenceur;
        
        public int[,] Matrice_Cadenceur
        {
            get { return m_Matrice_Cadenceur; }
        }

        /// <summary>
        /// Conventional year of 365 days starting on a Monday (the calendar of 2018), one row per
        /// hour in solar time: 0 Htsmd, 1 Htsmf, 2 Jour_Mois, 3 Jsem, 4 EHLO (1 in winter, 2 in
        /// summer time from the last Sunday of March to the last Sunday of October), 5 IHJ, 6 IHS,
        /// 7 ISEM, 8 IMOIS, 9 Jour_annee. The same table as the RE2020 engine's.
        /// </summary>
        public COMETH_Matrice_Cadenceur_Fr_Metro()
        {
            m_Matrice_Cadenceur = new Int32[8760, 10];
            DateTime lDebut = new DateTime(2018, 1, 1);
            DateTime lDebutEte = new DateTime(2018, 3, 25, 1, 0, 0);
            DateTime lFinEte = new DateTime(2018, 10, 28, 1, 0, 0);
            for (int h = 0; h < 8760; h++)
            {
                DateTime lHeure = lDebut.AddHours(h);
                int lJsem = lHeure.DayOfWeek == DayOfWeek.Sunday ? 7 : (int)lHeure.DayOfWeek;
                m_Matrice_Cadenceur[h, 0] = h;
                m_Matrice_Cadenceur[h, 1] = h + 1;
                m_Matrice_Cadenceur[h, 2] = lHeure.Day;
                m_Matrice_Cadenceur[h, 3] = lJsem;
                m_Matrice_Cadenceur[h, 4] = (lHeure >= lDebutEte && lHeure < lFinEte) ? 2 : 1;
                m_Matrice_Cadenceur[h, 5] = lHeure.Hour;
                m_Matrice_Cadenceur[h, 6] = (lJsem - 1) * 24 + lHeure.Hour;
                m_Matrice_Cadenceur[h, 7] = h / 168 + 1;
                m_Matrice_Cadenceur[h, 8] = lHeure.Month;
                m_Matrice_Cadenceur[h, 9] = lHeure.DayOfYear;
            }
        }
    }
}
