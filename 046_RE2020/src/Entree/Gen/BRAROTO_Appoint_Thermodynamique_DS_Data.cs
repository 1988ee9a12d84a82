using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Globalization;
using System.Linq;
using System.Linq.Expressions;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Text;
using System.Xml.Serialization;
using static System.Math;


namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Class BRAROTO_Appoint_Thermodynamique_DS_Data
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Appoint_Extension))]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.BRAROTO_Appoint_Thermodynamique_DS_Data")]
    [DataContract]
    [XmlRoot("BRAROTO_Appoint_Thermodynamique_DS")]
    [KnownType(typeof(BRAROTO_Appoint_Thermodynamique_DS_Data))]
    public class BRAROTO_Appoint_Thermodynamique_DS_Data : BRAROTO_Appoint_Thermodynamique_ECS_Data, IData_Service_Chauffage, NORBEMEX_Data_Generateur, IData_Generateur_Thermodynamique, IRT_Data_Generateur
    {
        #region Constructeur


        /// <summary>
        /// Constructeur de la classe BRAROTO_Appoint_Thermodynamique_DS_Data.
        /// </summary>
        public BRAROTO_Appoint_Thermodynamique_DS_Data()
            : base()
        { }


        #endregion Constructeur

        #region Destructeur


        /// <summary>
        /// Destructeur de la classe BRAROTO_Appoint_Thermodynamique_DS_Data.
        /// </summary>
        ~BRAROTO_Appoint_Thermodynamique_DS_Data()
        { }


        #endregion Destructeur
        #region Input

        #region IData_Service_Chauffage : Membres implémentés


        /// <summary>
        /// Type de fonctionnement assuré par le générateur (E_Fonctionnement_Generateur)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Services assurés par le générateur", Value = "0", Min = "4")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Always Chauffage_ECS, because this generator serves both heating and hot water.
            // Being read-only, it is left out of the XML and never read back.
            get { return RT_Types_Fonctionnements_Generateur.Chauffage_ECS; }
        }

        /// <summary>
        /// Indice de priorité en chauffage (Un entier) 
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public Int32 Idpriorite_Ch
        { get; set; }

        /// <summary>
        /// E_Existe_Valeur_Certifiee
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        { get; set; }

        /// <summary>
        /// E_Temperatures_Aval_Air_Eau_Ch
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        { get; set; }

        /// <summary>
        /// E_Temperatures_Amont_Air_Eau_Ch
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        { get; set; }

        /// <summary>
        /// E_Temperatures_Aval_Eau_De_Nappe_Eau_Ch
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ch Theta_Aval_Eau_De_Nappe_Eau_Ch
        { get; set; }

        /// <summary>
        /// E_Temperatures_Amont_Eau_De_Nappe_Eau_Ch
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ch Theta_Amont_Eau_De_Nappe_Eau_Ch
        { get; set; }

        /// <summary>
        /// E_Temperatures_Aval_Eau_Glycolee_Eau_Ch
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Ch Theta_Aval_Eau_Glycolee_Eau_Ch
        { get; set; }

        /// <summary>
        /// E_Temperatures_Amont_Eau_Glycolee_Eau_Ch
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Ch Theta_Amont_Eau_Glycolee_Eau_Ch
        { get; set; }

        /// <summary>
        /// E_Temperatures_Amont_Sol_Eau_Ch
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ch Theta_Amont_Sol_Eau_Ch
        { get; set; }

        /// <summary>
        /// E_Temperatures_Aval_Sol_Eau_Ch
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ch Theta_Aval_Sol_Eau_Ch
        { get; set; }

        /// <summary>
        /// Matrice des performances à pleine charge. Matrice de double (COP)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch
        { get; set; }
        
        /// <summary>
        /// Matrice des performances à pleine charge. Matrice de double (COP)
        /// </summary>
        [XmlElement("Performance_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO_Ch
        {
            // XmlSerializer cannot write a double[,], so the matrix is written as text under the
            // element name Performance_Ch while the matrix property itself is ignored.
            // Performance_Ch must be set before serialising, because the converter reads its
            // bounds.
            get { return ConvertDouble2DArrayToString(Performance_Ch); }
            // Deserialising replaces the whole matrix, and its size comes only from the text.
            set { Performance_Ch = ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des puissances absorbées à pleine charge. Matrice de double (kW)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        { get; set; }

        /// <summary>
        /// Matrice des puissances absorbées à pleine charge. Matrice de double (kW)
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Ch
        {
            // Same text form as Performance_DTO_Ch. Pabs_Ch must be set before serialising.
            get { return ConvertDouble2DArrayToString(Pabs_Ch); }
            set { Pabs_Ch = ConvertStringToDouble2DArray(value); }
        }
        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2) en
        //chauffage.
        //Les valeurs possibles pour cette matrice sont 0 , 1 ou 2
        //Si la valeur est égale à 0 alors l’essai ne respecte pas la norme
        //européenne des machines à pleine charge
        //Si la valeur est égale à 1 alors l’essai est certifié au sens de la norme
        //européenne des machines à pleine charge
        //Si la valeur est égale à 2 alors l’essai est justifié au sens de la norme
        //européenne des machines à pleine charge
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch
        { get; set; }

        /// <summary>
        /// Matrice des indicateurs de certification ou de justification en chauffage, sous forme de chaine de caractères.
        /// </summary>
        [XmlElement("COR_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ch
        {
            // Same text form as Performance_DTO_Ch. The 0/1/2 indicators are stored as doubles and
            // written as "0", "1" or "2".
            get { return ConvertDouble2DArrayToString(COR_Ch); }
            set { COR_Ch = ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Statut de la valeur pivot en chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        { get; set; }

        /// <summary>
        /// Valeur pivot déclarée de la performance en Chauffage des machines.
        //Lorsqu’il n’y a pas de performance certifiée ou justifiée, cette valeur sert à déclarer la
        //performance pivot pour l’estimation. Nombre réel.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ch
        { get; set; }

        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée en chauffage des machines.
        //Lorsqu’il n’y a pas de performance certifiée ou justifiée, cette valeur sert à déclarer la
        //puissance absorbée pour l’estimation. Nombre réel.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch
        { get; set; }

        /// <summary>
        /// Typologie de limite de fonctionnement des machines, En cas de dépassement de la valeur des températures limites de fonctionnement associées, déclarées par l’utilisateur, la machine s’arrête.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch
        { get; set; }

        /// <summary>
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner. Nombre réel en °C
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch
        { get; set; }

        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner. Nombre réel en °C
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch
        { get; set; }

        /// <summary>
        /// Typologie du système d’émission présent dans le bâtiment, destiné à
        //déterminer les heures favorables pour le chauffage
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch
        { get; set; }


        #endregion IData_Service_Chauffage : Membres implémentés

        #region Internal Input

        #region conversions


        /// <summary>
        /// converti une serie de double en chaine de caractères pour la sérialisation.
        /// </summary>
        /// <param name="anArray">La serie de double.</param>
        /// <returns></returns>
        protected string ConvertDoubleArrayToString(Double[] anArray)
        {
            StringBuilder str = new StringBuilder();
            for (Int32 i = 0; i < anArray.Length; i++)
            {
                str.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
            }
            // Removes the space after the last value, so [1.5, 2] gives "1.5 2". At least one
            // value is required, otherwise there is nothing to remove and Remove throws.
            str = str.Remove(str.Length - 1, 1);
            return str.ToString();
        }


        /// <summary>
        /// Converti une chaine de caractères en serie de double.
        /// </summary>
        /// <param name="anArray">La serie de double, sous forme de chaine de caractères.</param>
        /// <returns></returns>
        protected Double[] ConvertStringToDoubleArray(string anArray)
        {
            // Repeated spaces are skipped, so "1  2" gives two values. An empty or all-space
            // string gives an empty array.
            string[] stringArray = anArray.Split(new Char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            Double[] doubleArray = new Double[stringArray.Length];
            Int32 i = 0;
            foreach (var item in stringArray)
            {
                // InvariantCulture together with the comma swap makes the result independent of
                // the regional settings in effect.
                doubleArray[i] = Double.Parse(item.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                i++;
            }

            return doubleArray;
        }


        /// <summary>
        /// Converti une chaine de caractères en matrice de double.
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected Double[,] ConvertStringToDouble2DArray(string anArray)
        {
            // Empty segments are kept, so the row count always matches the number of ';'-separated
            // parts. A trailing ';' adds a row of zeros, and an empty string gives a 1 x 0 matrix.
            string[] stringRowsArray = anArray.Split(';');
            List<string[]> stringColumnsArray = new List<string[]>();
            foreach (var item in stringRowsArray)
                stringColumnsArray.Add(item.Split(new Char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));

            // Rows may hold different numbers of values. The matrix is sized to the widest row,
            // and cells missing from shorter rows keep their default of 0, so "1 2 3;4" gives [[1,
            // 2, 3], [4, 0, 0]].
            var maxColumns = stringColumnsArray.Select(column => column.Count()).Max();

            Double[,] doubleArray = new Double[stringRowsArray.Count(), maxColumns];
            Int32 i = 0;
            foreach (var column in stringColumnsArray)
            {
                Int32 j = 0;
                foreach (var item in column)
                {
                    // A comma is read as a decimal point, so "1,5" and "1.5" both give 1.5
                    // whatever the machine's regional settings. A comma can therefore never act as
                    // a thousands separator. Trim removes tabs or line breaks left at the ends of
                    // a token, since the split cuts only on spaces.
                    doubleArray[i, j] = Double.Parse(item.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }

            return doubleArray;
        }


        /// <summary>
        /// Converti une matrice de double en une chaine de caractères pour la sérialisation.
        /// </summary>
        /// <param name="anArray">La matrice de double.</param>
        /// <returns></returns>
        protected string ConvertDouble2DArrayToString(Double[,] anArray)
        {
            StringBuilder str = new StringBuilder();
            // GetUpperBound returns the last valid index, hence the inclusive comparison.
            for (Int32 i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (Int32 j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    str.Append(anArray[i, j].ToString(CultureInfo.InvariantCulture) + " ");
                }
                str.Append(";");
            }
            // Each row ends in a trailing space followed by ';', so removing the last two
            // characters strips only the final row's separator. For example, [[1, 2], [3, 4]]
            // becomes "1 2 ;3 4", and the reader splits that back into the same rows. The matrix
            // needs at least one row and one column, or Remove is given a negative start index and
            // throws.
            str = str.Remove(str.Length - 2, 2);
            return str.ToString();
        }


        /// <summary>
        /// Converti une chaine de caractères en matrice de float.
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected float[,] ConvertStringToFloat2DArray(string anArray)
        {
            string[] stringRowsArray = anArray.Split(';');
            List<string[]> stringColumnsArray = new List<string[]>();
            foreach (var item in stringRowsArray)
                stringColumnsArray.Add(item.Split(new Char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));

            var maxColumns = stringColumnsArray.Select(column => column.Count()).Max();

            // Same sizing rule as the double reader: the widest row sets the column count and the
            // other cells stay at 0.
            float[,] floatArray = new float[stringRowsArray.Count(), maxColumns];
            Int32 i = 0;
            foreach (var column in stringColumnsArray)
            {
                Int32 j = 0;
                foreach (var item in column)
                {
                    // Parsed as single precision, so digits beyond float precision are lost when
                    // reading.
                    floatArray[i, j] = Single.Parse(item.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }

            return floatArray;
        }


        /// <summary>
        /// Converti une matrice de float en une chaine de caractères pour la sérialisation.
        /// </summary>
        /// <param name="anArray">La matrice de float.</param>
        /// <returns></returns>
        protected string ConvertFloat2DArrayToString(float[,] anArray)
        {
            StringBuilder str = new StringBuilder();
            for (Int32 i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (Int32 j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    str.Append(anArray[i, j].ToString(CultureInfo.InvariantCulture) + " ");
                }
                str.Append(";");
            }
            // Same layout as the double writer: rows joined by " ;", with the final " ;" removed.
            // At least one row and one column are required.
            str = str.Remove(str.Length - 2, 2);
            return str.ToString();
        }


        /// <summary>
        /// Converti une serie d'entiers en chaine de caractères pour la sérialisation.
        /// </summary>
        /// <param name="anArray">La serie d'entiers.</param>
        /// <returns></returns>
        protected string ConvertIntArrayToString(Int32[] anArray)
        {
            StringBuilder str = new StringBuilder();
            for (Int32 i = 0; i < anArray.Length; i++)
            {
                str.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
            }
            // Drops the space after the last value. At least one value is required.
            str = str.Remove(str.Length - 1, 1);
            return str.ToString();
        }


        /// <summary>
        /// Converti une chaine de caractères en serie d'entiers.
        /// </summary>
        /// <param name="anArray">La serie d'entiers, sous forme de chaine de caractères.</param>
        /// <returns></returns>
        protected Int32[] ConvertStringToIntArray(string anArray)
        {
            string[] stringArray = anArray.Split(new Char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            Int32[] intArray = new Int32[stringArray.Length];
            Int32 i = 0;
            foreach (var item in stringArray)
            {
                // Unlike the double and float readers, no comma is turned into a point here. A
                // token such as "1,5" is rejected with a FormatException instead of being read as
                // a decimal.
                intArray[i] = Int32.Parse(item.Trim(), CultureInfo.InvariantCulture);
                i++;
            }

            return intArray;
        }


        /// <summary>
        /// Converti une chaine de caractères en matrice d'entiers.
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected Int32[,] ConvertStringToInt2DArray(string anArray)
        {
            string[] stringRowsArray = anArray.Split(';');
            List<string[]> stringColumnsArray = new List<string[]>();
            foreach (var item in stringRowsArray)
                stringColumnsArray.Add(item.Split(new Char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));

            // The widest row sets the column count, and short rows are padded with 0 as in the
            // double reader.
            var maxColumns = stringColumnsArray.Select(column => column.Length).Max();

            Int32[,] intArray = new Int32[stringRowsArray.Length, maxColumns];
            Int32 i = 0;
            foreach (var column in stringColumnsArray)
            {
                Int32 j = 0;
                foreach (var item in column)
                {
                    // Each token must be a whole number in invariant format, because decimals are
                    // not accepted for an integer matrix.
                    intArray[i, j] = Int32.Parse(item.Trim(), CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }

            return intArray;
        }


        /// <summary>
        /// Converti une matrice d'entiers en une chaine de caractères pour la sérialisation.
        /// </summary>
        /// <param name="anArray">La matrice d'entiers.</param>
        /// <returns></returns>
        protected string ConvertInt2DArrayToString(Int32[,] anArray)
        {
            StringBuilder str = new StringBuilder();
            for (Int32 i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (Int32 j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    str.Append(anArray[i, j].ToString(CultureInfo.InvariantCulture) + " ");
                }
                str.Append(";");
            }
            // Same " ;" row layout as the double writer, so its output reads back through
            // ConvertStringToInt2DArray.
            str = str.Remove(str.Length - 2, 2);
            return str.ToString();
        }

        #endregion conversions

        #endregion Internal Input

        #endregion Input

        #region InterFace Output

        #region IRT_Data_Generateur : Membres implémentés

        /// <summary>
        /// Temperature aval maximale au delà de laquelle la machine ne peut plus fonctionner (100°C par défaut)
        /// </summary>
        public double Theta_max_av_IGen
        {
            // Starts from 100 °C, the value used when neither service declares a limit, and then
            // keeps the lowest declared limit. Heating limited to 55 and hot water to 65 gives 55,
            // and no limits at all gives 100. A declared limit above 100 is capped at 100.
            get
            {
                //Par défaut, on ne tient pas compte des limites
                double theta_max_av = 100;

                //En chauffage, prise en compte de la limite d'utilisation de la machine en chauffage
                if (Lim_Theta_Ch != E_Lim_T.Pas_limite)
                {
                    // The heating limit is used only when a limit type other than Pas_limite is
                    // chosen, so Theta_Max_Av_Ch is ignored otherwise.
                    theta_max_av = Min(theta_max_av, Theta_Max_Av_Ch);
                }

                //En ECS, prise en compte de la limite d'utilisation de la machine en ECS
                if (Lim_Theta_Ecs != E_Lim_T.Pas_limite)
                {
                    theta_max_av = Min(theta_max_av, Theta_Max_Av_Ecs);
                }

                return theta_max_av;
            }
        }



        #endregion IRT_Data_Generateur : Membres implémentés


        #endregion Interface Output
    }
}
