/*
 * Stores one vent's name and flow rates and derives from them a minimum flow and two maximum
 * flows, one weighted by k and one not.
 */
namespace LandaNia.Data
{
    /// <summary>
    /// An air vent and its flow rates, as GetInfoBouche reads them; typeBouche selects which rates
    /// calcule combines.
    /// </summary>
    public class InfoBouche
    {
        public string nom = "";
        public double debitMin = 0;
        public double debitTemp = 0;
        public double debit60 = 0;
        public double debitMax = 0;
        public string typeBouche = ""; //T, HT, H, Non

        public override string ToString()
        {
            return nom;
        }

        /// <summary>
        /// k weights debitTemp against the other rate: with k 0.5, debitTemp 90 and debitMin 30,
        /// type T gives QMax 60 and QMaxNonFoisonne 90. An unlisted typeBouche leaves both maxima
        /// at 0, while QMin still gets debitMin.
        /// </summary>
        public void calcule(double k, ref double QMax, ref double QMin, ref double QMaxNonFoisonne)
        {
            QMax = 0;
            QMin = 0;
            QMaxNonFoisonne = 0;
            QMin = debitMin;
            switch (typeBouche)
            {
                case "T":
                    QMax = k * debitTemp + (1 - k) * debitMin;
                    QMaxNonFoisonne = debitTemp;
                    break;
                case "HT":
                    QMax = k * debitTemp + (1 - k) * debit60;
                    QMaxNonFoisonne = debitTemp;
                    break;
                case "H":
                    QMax = debit60;
                    QMaxNonFoisonne = QMax;
                    break;
                case "Non":
                    QMax = debitMax;
                    QMaxNonFoisonne = QMax;
                    break;
                default: break;
            }
        }
    }
}
