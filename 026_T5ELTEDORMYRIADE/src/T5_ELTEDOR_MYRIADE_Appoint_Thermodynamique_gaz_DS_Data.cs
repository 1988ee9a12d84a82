/*
 * Holds the heating-service settings of a generator and adds them to the data it inherits, which
 * supplies the Ecs temperature limit used at the end. The class is exported to a MEF container and
 * read and written by XmlSerializer. Scalar and enum properties serialize as they are. Each
 * double[,] matrix is marked XmlIgnore and is carried instead by a string twin property whose
 * getter and setter convert between matrix and text. The conversion helpers share one text layout:
 * cells separated by spaces, rows separated by ';', and numbers in invariant culture.
 * Theta_max_av_IGen merges the heating and Ecs limits into one maximum downstream temperature.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Xml.Serialization;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using System.Xml;
using RentaRo;

namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// The Export attribute publishes this type to MEF under the
    /// IData_Source_Ballon_Appoint_Extension contract. XmlRoot sets the root element name used when
    /// instances are written to or read from XML.
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Appoint_Extension))]
    [XmlRoot("T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS")]
    public class T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS_Data : T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data, IData_Service_Chauffage, NORBEMEX_Data_Generateur, IData_Generateur_Thermodynamique, IRT_Data_Generateur
    {
        /// <summary>
        /// XmlSerializer needs a public parameterless constructor to rebuild an instance from XML,
        /// so removing or restricting this one would break loading.
        /// </summary>
        public T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS_Data()
        {
        }

        ~T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS_Data()
        {
        }

        #region IData_Service_Chauffage Membres

        [XmlIgnore]
        [RentaRo_Property(Title = "Services assurés par le générateur", Value = "0", Min = "4")]
        public RT2012.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // This is fixed to Chauffage_et_ECS and has no setter, so every instance reports both
            // heating and hot water whatever else is set. XmlIgnore keeps it out of the XML.
            get { return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS; }
        }

        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }

        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch { get; set; }

        /// <summary>
        /// This property and Theta_Aval_Eau_Eau_Ch carry the same Title text, so only their names
        /// and enum types tell them apart.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Haute_Temperature_Ch Theta_Aval_Eau_Glycolee_Eau_Ch { get; set; }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Haute_Temperature Theta_Amont_Eau_Glycolee_Eau_Ch { get; set; }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau_Ch Theta_Aval_Eau_Eau_Ch { get; set; }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau_Ch { get; set; }

        /// <summary>
        /// XmlSerializer cannot handle multidimensional arrays, so the matrix is excluded here and
        /// travels as text through Performance_DTO_Ch.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (GUE ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch { get; set; }

        /// <summary>
        /// Browsable(false) and EditorBrowsable(Never) keep this text form out of property grids
        /// and IntelliSense. The element name matches the ignored matrix property, so no two
        /// elements clash.
        /// </summary>
        [XmlElement("Performance_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO_Ch
        {
            // A null matrix gives a null string, so the element is left out of the XML.
            get { return (ConvertDouble2DArrayToString(Performance_Ch)); }
            // Parsing uses ConvertStringToDouble2DArray below. For example, the element text "1
            // 2;3,5 4" becomes the 2x2 matrix {{1, 2}, {3.5, 4}}.
            set { Performance_Ch = ConvertStringToDouble2DArray(value); }
        }

        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pconsgaz_Ch { get; set; }

        /// <summary>
        /// The XML element is named Pabs_Ch, not after the property. Changing this attribute
        /// changes which element is read and written.
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pconsgaz_DTO_Ch
        {
            get { return (ConvertDouble2DArrayToString(Pconsgaz_Ch)); }
            set { Pconsgaz_Ch = ConvertStringToDouble2DArray(value); }
        }

        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch { get; set; }

        [XmlElement("COR_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ch
        {
            get { return (ConvertDouble2DArrayToString(COR_Ch)); }
            set { COR_Ch = ConvertStringToDouble2DArray(value); }
        }

        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2).")]
        public double[,] ValPaux_Ch { get; set; }


        /// <summary>
        /// Unlike the other matrix twins, this one converts through the shared
        /// Outils_Data.InstancePartagee helper rather than this class's own methods, so a change to
        /// the helpers below does not affect the Paux_pc_Ch element.
        /// </summary>
        [XmlElement("Paux_pc_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValPaux_Ch_DTO
        {
            get
            {
                return RT2012.Extensions.Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValPaux_Ch);
            }
            set
            {
                ValPaux_Ch = RT2012.Extensions.Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }

        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch { get; set; }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (GUE ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_Ch { get; set; }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch { get; set; }

        /// <summary>
        /// This status uses the enum nested in T5_ELTEDOR_MYRIADE_Ballon_Data, not
        /// E_Valeur_Declaree_Defaut as Statut_Val_Pivot_Ch does.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Unit = "-", Min = "1", Max = "2")]
        public T5_ELTEDOR_MYRIADE_Ballon_Data.E_Valeur_Declaree_Def Statut_Paux_Pivot_Ch { get; set; }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Min = "0", Max = "+infini")]
        public double Val_Paux_pc_Ch { get; set; }
        #endregion

        #region IData_Service_Chauffage Membres

        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch { get; set; }


        /// <summary>
        /// This only has an effect on Theta_max_av_IGen when Lim_Theta_Ch is not E_Lim_T.Pas_de_limite.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch { get; set; }


        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch { get; set; }


        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch { get; set; }

        #endregion

        #region Méthodes de conversion
        /// <summary>
        /// Joins the values with single spaces in invariant culture, so {1.5, 2} gives "1.5 2".
        /// </summary>
        protected string ConvertDoubleArrayToString(double[] anArray)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
            {
                sb.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
            }
            // This drops the space added after the last value. The array must hold at least one
            // value, because there is otherwise no character to remove.
            sb = sb.Remove(sb.Length - 1, 1);

            return (sb.ToString());
        }

        protected double[] ConvertStringToDoubleArray(string anArray)
        {
            string[] arrayofstrings = anArray.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            double[] ret = new double[arrayofstrings.Length];
            int i = 0;
            foreach (string s in arrayofstrings)
            {
                // Replacing commas with dots lets text written with a comma decimal mark, such as
                // "1,5", still parse as 1.5.
                ret[i] = double.Parse(s.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                i++;
            }
            return ret;
        }

        protected double[,] ConvertStringToDouble2DArray(string anArray)
        {
            // Rows are split without dropping empty entries, so a trailing ';' adds one extra row,
            // and "1 2;" yields a 2x2 matrix whose second row is all zeros.
            var rows = anArray.Split(new char[] { ';' });
            var rowValues = new List<string[]>();
            foreach (string row in rows)
            {
                rowValues.Add(row.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            // The widest row sets the column count, and shorter rows keep zeros in their missing
            // cells. For example, "1 2 3;4" gives {{1, 2, 3}, {4, 0, 0}}.
            var columnCount = rowValues.Select(column => column.Count()).Max();
            double[,] ret = new double[rows.Count(), columnCount];
            var rowIndex = 0;
            foreach (var cells in rowValues)
            {
                var colIndex = 0;
                foreach (var cell in cells)
                {
                    ret[rowIndex, colIndex] = double.Parse(cell.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                    colIndex++;
                }
                rowIndex++;
            }
            return ret;
        }

        /// <summary>
        /// Uses the same row and cell layout as ConvertStringToDouble2DArray but parses into
        /// floats. It also pads short rows with zeros and accepts comma decimals.
        /// </summary>
        protected float[,] ConvertStringToFloat2DArray(string anArray)
        {
            var rows = anArray.Split(new char[] { ';' });
            var rowValues = new List<string[]>();
            foreach (string row in rows)
            {
                rowValues.Add(row.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            var columnCount = rowValues.Select(column => column.Count()).Max();
            float[,] ret = new float[rows.Count(), columnCount];
            var rowIndex = 0;
            foreach (var cells in rowValues)
            {
                var colIndex = 0;
                foreach (var cell in cells)
                {
                    ret[rowIndex, colIndex] = float.Parse(cell.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                    colIndex++;
                }
                rowIndex++;
            }
            return ret;
        }

        /// <summary>
        /// Writes each cell followed by a space and ends each row with ';'. For example, {{1, 2},
        /// {3, 4}} builds "1 2 ;3 4 ;".
        /// </summary>
        protected string ConvertFloat2DArrayToString(float[,] anArray)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    sb.Append(anArray[i, j].ToString(CultureInfo.InvariantCulture) + " ");
                }
                sb.Append(";");
            }
            // Removing the last two characters strips the final " ;", so the example becomes "1 2
            // ;3 4". The space left before each inner ';' is harmless, because the parsers drop
            // empty entries.
            sb = sb.Remove(sb.Length - 2, 2);

            return (sb.ToString());
        }

        /// <summary>
        /// Same layout as ConvertDoubleArrayToString. An empty array leaves nothing for the
        /// trailing-space removal to take.
        /// </summary>
        protected string ConvertIntArrayToString(int[] anArray)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
            {
                sb.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
            }
            sb = sb.Remove(sb.Length - 1, 1);

            return (sb.ToString());
        }

        /// <summary>
        /// No comma replacement happens here. Each entry must be a whole number in invariant
        /// culture, so an entry like "1,5" makes int.Parse throw a FormatException.
        /// </summary>
        protected int[] ConvertStringToIntArray(string anArray)
        {
            string[] arrayofstrings = anArray.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            int[] ret = new int[arrayofstrings.Length];
            int i = 0;
            foreach (string s in arrayofstrings)
            {
                ret[i] = int.Parse(s.Trim(), CultureInfo.InvariantCulture);
                i++;
            }
            return ret;
        }

        /// <summary>
        /// Mirrors ConvertStringToDouble2DArray for integers. Rows shorter than the widest one are
        /// padded with zeros, and cells are parsed without comma handling.
        /// </summary>
        protected int[,] ConvertStringToInt2DArray(string anArray)
        {
            var rows = anArray.Split(new char[] { ';' });
            var rowValues = new List<string[]>();
            foreach (string row in rows)
            {
                rowValues.Add(row.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            var columnCount = rowValues.Select(column => column.Length).Max();
            int[,] ret = new int[rows.Length, columnCount];
            var rowIndex = 0;
            foreach (var cells in rowValues)
            {
                var colIndex = 0;
                foreach (var cell in cells)
                {
                    ret[rowIndex, colIndex] = int.Parse(cell.Trim(), CultureInfo.InvariantCulture);
                    colIndex++;
                }
                rowIndex++;
            }
            return ret;
        }

        /// <summary>
        /// Produces the same "a b ;c d" layout as ConvertFloat2DArrayToString, so its output reads
        /// back through ConvertStringToInt2DArray.
        /// </summary>
        protected string ConvertInt2DArrayToString(int[,] anArray)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    sb.Append(anArray[i, j].ToString(CultureInfo.InvariantCulture) + " ");
                }
                sb.Append(";");
            }
            sb = sb.Remove(sb.Length - 2, 2);

            return (sb.ToString());
        }
        #endregion
        #region IData_Source_Ballon Membres
        /// <summary>
        /// Lecture de la température la plus faible supportée par le générateur en ECS : IGen_
        /// </summary>
        public double Theta_max_av_IGen
        {
            get
            {
                // The limit starts at 100 °C. Each service whose limit is not E_Lim_T.Pas_de_limite can only
                // lower it. Example: heating 65 and hot water 55 give 55; with both at Pas_de_limite the
                // result stays at 100.
                double Temperature = 100;
                // A heating limit that is set but whose Theta_Max_Av_Ch was left at its default of
                // 0 pulls the result down to 0.
                if (Lim_Theta_Ch != E_Lim_T.Pas_de_limite) Temperature = Math.Min(Temperature, Theta_Max_Av_Ch);
                if (Lim_Theta_Ecs != E_Lim_T.Pas_de_limite) Temperature = Math.Min(Temperature, Theta_Max_Av_Ecs);
                return (Temperature);
            }
        }
        #endregion
    }
}
