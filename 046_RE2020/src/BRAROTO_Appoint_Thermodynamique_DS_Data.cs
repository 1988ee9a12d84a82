/*
 * Holds the heating-side inputs of a thermodynamic backup generator that also serves ECS. It adds
 * heating priority, source temperature choices, performance matrices, pivot values and operating
 * limits to the inherited ECS data. The three heating matrices stay out of XML as arrays. They
 * travel through string properties that convert on every get and set, using space-separated
 * invariant-culture numbers with rows split by semicolons. Protected helpers read and write that
 * text form for one- and two-dimensional double, float and int arrays. Theta_max_av_IGen merges
 * the heating limit here with the inherited ECS limit into one cap.
 */
#region Using Directives

using RE2020.GARTARADecoration;

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;
using System.Xml.Serialization;

#endregion

namespace RE2020
{
    /// <summary>
    /// Data contract BRAROTO_Appoint_Thermodynamique pour DS
    /// </summary>
    [DataContract]
    [KnownType(typeof(BRAROTO_Appoint_Thermodynamique_DS_Data))]
    [XmlRoot("BRAROTO_Appoint_Thermodynamique_DS")]
    public class BRAROTO_Appoint_Thermodynamique_DS_Data : BRAROTO_Appoint_Thermodynamique_ECS_Data, IData_Service_Chauffage
    {
        #region Constructors

        /// <summary>
        /// XmlSerializer needs a public parameterless constructor. This one sets nothing, so the
        /// matrices declared here start null, numbers at 0 and enums at their zero value until
        /// assigned or deserialized.
        /// </summary>
        public BRAROTO_Appoint_Thermodynamique_DS_Data()
        {

        }

        ~BRAROTO_Appoint_Thermodynamique_DS_Data()
        {

        }

        #endregion

        #region Properties

        #region Protected
        /// <summary>
        /// Fixed at Chauffage_et_ECS with no setter, and marked XmlIgnore, so it is never read from
        /// or written to XML.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Services assurés par le générateur", Value = "0", Min = "4")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS; } }

        #endregion

        #region Public

        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }

        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch { get; set; }

        /// <summary>
        /// Heating has one downstream and one upstream temperature enum per source type: air/water,
        /// groundwater/water, glycol-water/water and ground/water.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch { get; set; }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch { get; set; }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ch Theta_Aval_Eau_De_Nappe_Eau_Ch { get; set; }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ch Theta_Amont_Eau_De_Nappe_Eau_Ch { get; set; }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Ch Theta_Aval_Eau_Glycolee_Eau_Ch { get; set; }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Ch Theta_Amont_Eau_Glycolee_Eau_Ch { get; set; }

        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ch Theta_Amont_Sol_Eau_Ch { get; set; }

        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ch Theta_Aval_Sol_Eau_Ch { get; set; }

        /// <summary>
        /// XmlSerializer cannot handle multidimensional arrays, so this matrix is ignored there and
        /// reaches XML only through Performance_DTO_Ch.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch { get; set; }

        /// <summary>
        /// Text form of Performance_Ch in XML. A null matrix is omitted and an empty one is
        /// written as an empty string.
        /// </summary>
        [XmlElement("Performance_Ch")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO_Ch
        {
            get { return ConvertDouble2DArrayToString(this.Performance_Ch); }
            // Parses on each set. For example, "3.1 2,8;2.5" gives the 2-by-2 matrix {{3.1, 2.8},
            // {2.5, 0}}, because commas become dots and short rows are padded with zeros. An empty
            // element arrives as "" and becomes a 1-by-0 matrix.
            set { Performance_Ch = ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Absorbed power in kW, kept out of XML like Performance_Ch and carried by Pabs_DTO_Ch.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch { get; set; }

        /// <summary>
        /// Same text encoding as Performance_DTO_Ch.
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Ch
        {
            get { return ConvertDouble2DArrayToString(this.Pabs_Ch); }
            set { Pabs_Ch = ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Cells are doubles even though the attribute allows only 0 to 2, so a flag of 1 is stored
        /// and written as 1.0.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch { get; set; }

        /// <summary>
        /// Same text form and parsing as Performance_DTO_Ch. Each get rebuilds the string, and each
        /// set replaces the whole COR_Ch matrix.
        /// </summary>
        [XmlElement("COR_Ch")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ch
        {
            get { return ConvertDouble2DArrayToString(COR_Ch); }
            set { COR_Ch = ConvertStringToDouble2DArray(value); }
        }

        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch { get; set; }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ch { get; set; }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch { get; set; }


        /// <summary>
        /// When this is anything other than Pas_de_limite, Theta_Max_Av_Ch caps Theta_max_av_IGen.
        /// With Pas_de_limite, the heating maximum is left out there.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch { get; set; }

        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch { get; set; }

        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch { get; set; }

        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch { get; set; }
        #endregion

        #endregion

        #region Methodes

        #region Protected
        /// <summary>
        /// Appends each value in invariant culture plus a space, then drops the last space, so
        /// {1.5, 2} gives "1.5 2". A null array throws NullReferenceException. An empty one makes
        /// Remove throw ArgumentOutOfRangeException.
        /// </summary>
        protected string ConvertDoubleArrayToString(double[] anArray)
        {
            StringBuilder result = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
            {
                result.Append(anArray[i].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
            }
            result = result.Remove(result.Length - 1, 1);
            return result.ToString();
        }

        /// <summary>
        /// Splitting drops empty pieces, so repeated spaces are harmless, and commas become dots
        /// before invariant parsing: "1,5  2" gives {1.5, 2}. An empty string gives an empty array,
        /// and a non-numeric token throws FormatException.
        /// </summary>
        protected double[] ConvertStringToDoubleArray(string anArray)
        {
            var column = anArray.Split(new Char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            double[] result = new double[column.Length];
            int cpt = 0;
            foreach (var value in column)
            {
                result[cpt] = Double.Parse(value.Trim().Replace(",", "."), System.Globalization.NumberFormatInfo.InvariantInfo);
                cpt++;
            }
            return result;
        }

        /// <summary>
        /// Rows split on ';' keep empty pieces, so "" gives one empty row and "1 2;" gives 2 rows
        /// by 2 columns, the second all zeros. Width is the longest row, and shorter rows keep
        /// zeros in their missing cells. Null input throws NullReferenceException at Split.
        /// </summary>
        protected double[,] ConvertStringToDouble2DArray(string anArray)
        {
            var rows = anArray.Split(';');
            List<string[]> columns = new List<string[]>();
            foreach (var value in rows)
            {
                columns.Add(value.Split(new Char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }
            int maximumColumn = columns.Select(column => column.Count()).Max();

            double[,] result = new double[rows.Count(), maximumColumn];
            int i = 0;
            foreach (var column in columns)
            {
                int j = 0;
                foreach (var value in column)
                {
                    result[i, j] = Double.Parse(value.Trim().Replace(",", "."), System.Globalization.NumberFormatInfo.InvariantInfo);
                    j++;
                }
                i++;
            }
            return result;
        }

        /// <summary>
        /// Same row, padding and comma rules as ConvertStringToDouble2DArray, but each cell is
        /// parsed as float.
        /// </summary>
        protected float[,] ConvertStringToFloat2DArray(string anArray)
        {
            var rows = anArray.Split(';');
            List<string[]> columns = new List<string[]>();
            foreach (var value in rows)
            {
                columns.Add(value.Split(new Char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }
            int maximumColumn = columns.Select(column => column.Count()).Max();

            float[,] result = new float[rows.Count(), maximumColumn];
            int i = 0;
            foreach (var column in columns)
            {
                int j = 0;
                foreach (var value in column)
                {
                    result[i, j] = float.Parse(value.Trim().Replace(",", "."), System.Globalization.NumberFormatInfo.InvariantInfo);
                    j++;
                }
                i++;
            }
            return result;
        }

        /// <summary>
        /// Each row is written as values each followed by a space, then ';', and the final space
        /// and ';' are cut. So {{1,2},{3,4}} gives "1 2 ;3 4", which the readers split back into 2
        /// by 2. A 0-row array makes Remove throw ArgumentOutOfRangeException.
        /// </summary>
        protected string ConvertFloat2DArrayToString(float[,] anArray)
        {
            StringBuilder result = new StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    result.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                result.Append(";");
            }
            result = result.Remove(result.Length - 2, 2);
            return result.ToString();
        }

        /// <summary>
        /// Same layout as ConvertDoubleArrayToString: {3, 4} gives "3 4", and an empty array throws
        /// at Remove.
        /// </summary>
        protected string ConvertIntArrayToString(int[] anArray)
        {
            StringBuilder result = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
            {
                result.Append(anArray[i].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
            }
            result = result.Remove(result.Length - 1, 1);
            return result.ToString();
        }

        /// <summary>
        /// Commas are not replaced here, and int.Parse accepts only integer text, so "2.0" or "2,0"
        /// throws FormatException.
        /// </summary>
        protected int[] ConvertStringToIntArray(string anArray)
        {
            var column = anArray.Split(new Char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            int[] result = new int[column.Length];
            int cpt = 0;
            foreach (var value in column)
            {
                result[cpt] = int.Parse(value.Trim(), System.Globalization.NumberFormatInfo.InvariantInfo);
                cpt++;
            }
            return result;
        }

        /// <summary>
        /// Same row splitting and zero padding as the double reader, with integer-only cells: "1
        /// 2;3" gives {{1,2},{3,0}}.
        /// </summary>
        protected int[,] ConvertStringToInt2DArray(string anArray)
        {
            var rows = anArray.Split(';');
            List<string[]> columns = new List<string[]>();
            foreach (var value in rows)
            {
                columns.Add(value.Split(new Char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }
            int maximumColumn = columns.Select(column => column.Length).Max();
            int[,] result = new int[rows.Length, maximumColumn];
            int i = 0;
            foreach (var column in columns)
            {
                int j = 0;
                foreach (var value in column)
                {
                    result[i, j] = int.Parse(value.Trim(), System.Globalization.NumberFormatInfo.InvariantInfo);
                    j++;
                }
                i++;
            }
            return result;
        }

        /// <summary>
        /// Same output format as ConvertFloat2DArrayToString, so ConvertStringToInt2DArray reads it
        /// back.
        /// </summary>
        protected string ConvertInt2DArrayToString(int[,] anArray)
        {
            StringBuilder result = new StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    result.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                result.Append(";");
            }
            result = result.Remove(result.Length - 2, 2);
            return result.ToString();
        }
        #endregion

        #region Public
        /// <summary>
        /// Temperature maximale de départ pour le chauffage ou l'ECS
        /// </summary>
        public double Theta_max_av_IGen
        {
            // Starts at 100 and lowers it with each limited service's maximum. Heating limited at
            // 55 and ECS at 60 give 55. Both at Pas_de_limite give 100. A declared maximum of 120
            // still yields 100.
            get
            {
                double result = 100;
                if (this.Lim_Theta_Ch != E_Lim_T.Pas_de_limite)
                    result = Math.Min(result, this.Theta_Max_Av_Ch);
                if (this.Lim_Theta_Ecs != E_Lim_T.Pas_de_limite)
                    result = Math.Min(result, this.Theta_Max_Av_Ecs);
                return result;
            }
        }


        #endregion

        #endregion
    }
}
