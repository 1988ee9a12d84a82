#region StyleCop
#pragma warning disable SA0001
#endregion

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

using RE2020.Core.Enums;

namespace RE2020
{
    #region StyleCop
#pragma warning restore SA0001
    #endregion

    /// <summary>
    /// Définit le générateur thermodynamique d'appoint ECS en double service avec inclusion d'un échangeur thermodynamique
    /// dédié et une gestion prioritaire de la source chaude.
    /// </summary>
    [XmlRoot("BRAROTO_Appoint_Thermodynamique_ECS")]
    public class BRAROTO_Appoint_Thermodynamique_ECS_Data : Data_Object_Base, IData_Generateur_Thermodynamique, IRT_Data_Generateur, IData_Source_Ballon_Appoint_Extension,
        NORBEMEX_Data_Generateur, IRT_Data_Source_Ballon_Appoint, IData_Extension, IData_Service_ECS
    {

        #region membres hérités

        /// <summary>
        /// Valeurs des températures aval.
        /// </summary>
        internal double[] Val_Temp_Aval;

        #endregion // membres hérités


        #region Constructor & Destructor(s)
        /// <summary>
        /// Constructeur
        /// </summary>
        public BRAROTO_Appoint_Thermodynamique_ECS_Data()
        {

        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~BRAROTO_Appoint_Thermodynamique_ECS_Data()
        {
        }

        #endregion // Constructor & Destructor

        #region Propriétés concrètes

        /// <summary>
        /// Services assurés par le générateur
        /// </summary>
        [XmlIgnore]
        [GARTARADecoration.RentaRo_Property(
            Title = "Services assurés par le générateur",
            Value = "0", Min = "4")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // The service is fixed to ECS whatever the other settings are. It is read-only and
            // excluded from XML, so it is never stored or read back.
            get
            {
                return RT_Types_Fonctionnements_Generateur.ECS;
            }
        }

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Nombre de générateurs identiques",
            Value = "1", Min = "1")]
        public int Rdim { get; set; }
        /// <summary>
        /// Priorité de la source chaude en ECS
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Indice de priorité en Ecs",
            Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get; set; }
        /// <summary>
        /// Période de fonctionnement saisonnière en ECS
        /// </summary>
        [XmlIgnore]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS
        {
            // This always reports annual operation. It is excluded from XML, so a saved file
            // cannot change it.
            get { return E_Id_Saisonnier_ECS.Annuel; }
            private set { Id_Saisonnier_ECS = value; }
        }
        /// <summary>
        /// Identifiant de la source amont
        /// </summary>
        [GARTARADecoration.RentaRo_Link(
            Title = @"Identifiant de la source amont",
            Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }
        /// <summary>
        /// Présence et type de gestion de la résistance électrique d'appoint
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Présence et type de gestion de la résistance électrique d'appoint (3ème générateur)",
            Value = "0", Min = "0", Max = "2")]
        public E_Presence_Resistance_Electrique Is_Resistance_Elec { get; set; }

        /// <summary>
        /// Puissance nominale de la résistance électrique d'appoint (W)
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Puissance nominale de la résistance électrique d'appoint",
            Value = "0", Unit = "W", Min = "0")]
        public double P_nom_Resistance_Elec { get; set; }

        /// <summary>
        /// Ratio du f_aux de la résistance électrique sur le f_aux de l'appoint thermodynamique
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Ratio du f_aux de la résistance électrique sur le f_aux de l'appoint thermodynamique",
            Value = "0.5", Min = "0", Max = "1")]
        public double Rat_faux { get; set; }
        /// <summary>
        /// Système thermodynamique double service
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Type de générateur thermodynamique",
            Value = "1", Min = "1", Max = "6")]
        public E_Systeme_Thermodynamique_Double_Service Sys_Thermo { get; set; }
        /// <summary>
        /// Statut des données concernant l'existence des valeurs de performance certifiées ou mesurées en Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Performances à pleine charge")]
        [GARTARADecoration.RentaRo_Property(
            Title = @"Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs",
            Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs { get; set; }

        /// <summary>
        /// Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title =
            @"Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs",
            Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs { get; set; }
        /// <summary>
        /// Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title =
            @"Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs",
            Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs { get; set; }

        /// <summary>
        /// Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title =
            @"Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs",
            Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Extrait_Eau_Ecs { get; set; }
        /// <summary>
        /// Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title =
            @"Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs",
            Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Eau_Ecs Theta_Amont_Air_Extrait_Eau_Ecs { get; set; }

        /// <summary>
        /// Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title =
            @"Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs",
            Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Ambiant_Eau_Ecs { get; set; }
        /// <summary>
        /// Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title =
            @"Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs",
            Value = "1")]
        public E_Temperatures_Amont_Air_Ambiant_Eau_Ecs Theta_Amont_Air_Ambiant_Eau_Ecs { get; set; }

        /// <summary>
        /// Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title =
            @"Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs",
            Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs { get; set; }
        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title =
            @"Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs",
            Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs { get; set; }

        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title =
            @"Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs",
            Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs { get; set; }
        /// <summary>
        /// Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title =
            @"Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement Ecs",
            Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs Theta_Amont_Eau_Glycolee_Eau_Ecs { get; set; }

        /// <summary>
        /// Valeurs des températures aval
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title =
            @"Valeurs des températures aval",
            Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs { get; set; }
        /// <summary>
        /// Valeurs des températures amont
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title =
            @"Valeurs des températures amont",
            Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs { get; set; }
        /// <summary>
        /// Matrice des performances (COP ou EER) en ECS
        /// </summary>
        [XmlIgnore]
        [GARTARADecoration.RentaRo_Property(
            Title = "Matrice des performances (COP ou EER) en ECS",
            Value = "0", Min = "0")]
        [GARTARADecoration.RentaRo_Matrix(IsColored = true)]

        public double[,] Performance_Ecs { get; set; }
        /// <summary>
        /// Matrice des performances (COP ou EER) en ECS
        /// </summary>
        [XmlElement("Performance_Ecs")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string Performance_DTO_Ecs { get { return ConvertDouble2DArrayToString(Performance_Ecs); } set { Performance_Ecs = ConvertStringToDouble2DArray(value); } }
        /// <summary>
        /// Matrice des puissances absorbées à pleine charge en Ecs
        /// </summary>
        [XmlIgnore]
        [GARTARADecoration.RentaRo_Property(
            Title = "Matrice des puissances absorbées à pleine charge en Ecs",
            Unit = "kW",
            Value = "0", Min = "0")]
        [GARTARADecoration.RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ecs { get; set; }
        /// <summary>
        /// Matrice des puissances absorbées à pleine charge en Ecs
        /// </summary>
        [XmlElement("Pabs_Ecs")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string Pabs_DTO_Ecs { get { return ConvertDouble2DArrayToString(Pabs_Ecs); } set { Pabs_Ecs = ConvertStringToDouble2DArray(value); } }
        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2) en ecs.
        /// </summary>
        [XmlIgnore]
        [GARTARADecoration.RentaRo_Property(
            Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.",
            Value = "0",
            Min = "0", Max = "2")]
        [GARTARADecoration.RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs { get; set; }
        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2) en Ecs
        /// </summary>
        [XmlElement("COR_Ecs")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string COR_DTO_Ecs { get { return ConvertDouble2DArrayToString(COR_Ecs); } set { COR_Ecs = ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// Statut de la valeur pivot en Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = @"Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut",
            Value = "1")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs { get; set; }

        /// <summary>
        /// Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de 
        /// performance certifiée ou justifiée
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée",
            Value = "0",
            Min = "0")]
        public double Val_Cop_Ecs { get; set; }
        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de 
        /// performance certifiée ou justifiée
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée",
            Unit = "kW",
            Value = "0",
            Min = "0")]
        public double Val_Pabs_Ecs { get; set; }
        /// <summary>
        /// Arrêt de la machine lorsque les températures des sources sont en-dessous ou au-delà des seuils en ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Températures limites de fonctionnement")]
        [GARTARADecoration.RentaRo_Property(
            Title = "Arrêt de la machine dû aux limites des températures des sources en ecs",
            Value = "1")]
        public E_Lim_T Lim_Theta_Ecs { get; set; }
        /// <summary>
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en ecs.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs",
            Unit = "°C",
            Value = "0",
            Min = "0")]
        public double Theta_Max_Av_Ecs { get; set; }
        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner. en ECS.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs",
            Unit = "°C",
            Value = "0")]
        public double Theta_Min_Am_Ecs { get; set; }
        /// <summary>
        /// Statut de la définition des performances à charge partielle
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Fonctionnement à charge réelle")]
        [GARTARADecoration.RentaRo_Property(Title = @"Statut de la définition des performances à charge partielle",
            Value = "1")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part { get; set; }

        /// <summary>
        /// Définition fonctionnement compresseur pour le calcul en fractionnement continu
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = @"Type de fonctionnement du compresseur",
            Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }

        /// <summary>
        /// Statut des valeurs pour le paramétrage du fonctionnement continu
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = @"Statut des valeurs utilisées pour paramétrer le fonctionnement continu",
            Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }
        /// <summary>
        /// Taux de charge minimal de fonctionnement continu.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = @"Taux minimal de charge en fonctionnement continu",
            Value = "0", Min = "0", Max = "1")]
        public double LRcontmin { get; set; }

        /// <summary>
        /// Correction de performance en fonction de la charge à LRcontmin
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = @"Correction performance en fonction de la charge à LRcontmin",
            Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin { get; set; }

        /// <summary>
        /// Statut du paramètre taux dans le cas du fonctionnement continu
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = @"Statut du paramètre Taux (part de la puissance électrique de veille dans la puissance électrique totale)",
            Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }

        /// <summary>
        /// Taux part de la puissance électrique de veille dans la puissance totale.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = @"Part de la puissance électrique de veille sur la puissance électrique totale",
            Value = "0", Min = "0", Max = "1")]
        public double Taux { get; set; }
        /// <summary>
        /// Identifiant de la production-stockage parente
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }
        #endregion


        #region IRT_Data_Source_Ballon_Appoint Membres

        /// <summary>
        /// Type de fluide aval
        /// </summary>
        public E_Id_Fluide Id_Fl_Aval
        {
            // The downstream fluid is always water for this generator, whatever Sys_Thermo says.
            get
            {
                return E_Id_Fluide.Eau;
            }
        }

        /// <summary>
        /// Type de circuit Amont de la Source de chaleur
        /// </summary>
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            get
            {
                // All three air-source variants (outdoor, extract and ambient air) map to an air
                // upstream circuit. They are tested first, before the default-value check.
                if ((Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_exterieur_eau) ||
                    (Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_extrait_eau) ||
                    (Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_ambiant_eau))
                {
                    return RT_Id_Fl_Amont.Air;
                }
                else if (Sys_Thermo == default(E_Systeme_Thermodynamique_Double_Service))
                {
                    // The enum's default value is below the declared minimum of 1 for Sys_Thermo,
                    // so it is read as "no system selected" rather than as a water source.
                    return RT_Id_Fl_Amont.Sans_objet;
                }
                else if (Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_sol_eau)
                {
                    // Ground-source systems get a soil upstream circuit.
                    return RT_Id_Fl_Amont.Sol;
                }

                // Every other value falls through to water, including any value the branches above
                // do not name.
                return RT_Id_Fl_Amont.Eau;
            }
        }
        #endregion


        /// <summary>
        /// Méthode de conversion de tableau 1D de double en string
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertDoubleArrayToString(double[] anArray)
        {
            // Writes the values separated by single spaces in invariant culture, so the decimal
            // point is always "." whatever the current culture. For example {1.5, 2} gives "1.5
            // 2".
            System.Text.StringBuilder aString = new System.Text.StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
                aString.Append(anArray[i].ToString(System.Globalization.CultureInfo.InvariantCulture)
                     + " ");
            // This drops the trailing space added after the last value. The array must hold at
            // least one element: with an empty array the builder is empty and Remove gets a
            // negative index.
            aString = aString.Remove(aString.Length - 1, 1);
            return aString.ToString();
        }
        /// <summary>
        /// Méthode de conversion de string en tableau 1D de double
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected double[] ConvertStringToDoubleArray(string anArray)
        {
            // Only spaces separate values, and runs of spaces are collapsed. An empty or all-space
            // string gives an empty array.
            string[] aLines = anArray.Split(new char[] { ' ' },
                StringSplitOptions.RemoveEmptyEntries);

            double[] aMatrix = new double[aLines.Length];
            int aX = 0;
            foreach (string aLine in aLines)
            {
                // Commas are turned into points before parsing, so "1,5" reads as 1.5. A comma
                // therefore can never act as a thousands separator.
                aMatrix[aX] = Double.Parse(aLine.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                aX++;
            }
            return aMatrix;
        }
        /// <summary>
        /// Méthode de conversion de string en tableau 2D de double
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected double[,] ConvertStringToDouble2DArray(string anArray)
        {
            // Rows are separated by ";" and cells by spaces, which mirrors
            // ConvertDouble2DArrayToString. Split always returns at least one entry, so the Max
            // call below never runs on an empty sequence. An empty string gives a 1 x 0 matrix.
            string[] aLines = anArray.Split(';');
            List<string[]> columns = new List<string[]>();

            foreach (string aLine in aLines)
            {
                columns.Add(aLine.Split(new char[] { ' ' },
                   StringSplitOptions.RemoveEmptyEntries));
            }
            // The width is the longest row. Shorter rows keep zeros in their missing trailing
            // cells, so "1 2 3;4" gives {{1,2,3},{4,0,0}}.
            int lignes_max = columns.Select(column => column.Count()).Max();
            // A trailing ";" adds one more row that is all zeros. For example "1 2;" gives a 2 x 2
            // matrix whose second row is {0,0}.
            double[,] aMatrix =
                new double[aLines.Count(), lignes_max];

            int aY = 0;
            foreach (string[] col in columns)
            {
                int aX = 0;
                foreach (string aCol in col)
                {
                    // As in the 1D reader, commas are read as decimal points. A token that still
                    // does not parse throws a FormatException and stops the load.
                    aMatrix[aY, aX] = Double.Parse(aCol.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                    aX++;
                }
                aY++;
            }
            return aMatrix;
        }
        /// <summary>
        /// Méthode de conversion de tableau 2D de double en string
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertDouble2DArrayToString(double[,] anArray)
        {
            // The output format is "v v ;v v": each cell is followed by a space and each row by
            // ";". For example {{1,2},{3,4}} gives "1 2 ;3 4 ;" before trimming. A null matrix
            // gives null (the element is omitted) and an empty one an empty string.
            if (anArray == null)
                return null;
            if (anArray.Length == 0)
                return string.Empty;
            System.Text.StringBuilder aString = new System.Text.StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    aString.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture)
                        + " ");
                }
                aString.Append(";");
            }
            // This removes the final " ;" (two characters), so {{1,2},{3,4}} ends as "1 2 ;3 4".
            aString = aString.Remove(aString.Length - 2, 2);
            return aString.ToString();
        }
        /// <summary>
        /// Méthode de conversion de string en tableau 2D de float
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected float[,] ConvertStringToFloat2DArray(string anArray)
        {
            // This is the same row and cell layout as the double reader, parsed as single
            // precision. Ragged rows are padded with zeros and a trailing ";" adds a zero row.
            string[] aLines = anArray.Split(';');
            List<string[]> columns = new List<string[]>();

            foreach (string aLine in aLines)
            {
                columns.Add(aLine.Split(new char[] { ' ' },
                   StringSplitOptions.RemoveEmptyEntries));
            }
            int lignes_max = columns.Select(column => column.Count()).Max();
            float[,] aMatrix =
                new float[aLines.Count(), lignes_max];

            int aY = 0;
            foreach (string[] col in columns)
            {
                int aX = 0;
                foreach (string aCol in col)
                {
                    // Commas are read as decimal points here as well.
                    aMatrix[aY, aX] = Single.Parse(aCol.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                    aX++;
                }
                aY++;
            }
            return aMatrix;
        }
        /// <summary>
        /// Méthode de conversion de chaine de 2D de float en string
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertFloat2DArrayToString(float[,] anArray)
        {
            // This is the float counterpart of the double writer, with the same "v v ;v v" layout
            // and the same need for at least one cell.
            System.Text.StringBuilder aString = new System.Text.StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    aString.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture)
                        + " ");
                }
                aString.Append(";");
            }
            aString = aString.Remove(aString.Length - 2, 2);
            return aString.ToString();
        }
        /// <summary>
        /// Méthode de conversion de tableau 1D de int en string
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertIntArrayToString(int[] anArray)
        {
            // Writes space-separated integers, and needs at least one element before the trailing
            // space is removed. For example {3, 7} gives "3 7".
            System.Text.StringBuilder aString = new System.Text.StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
                aString.Append(anArray[i].ToString(System.Globalization.CultureInfo.InvariantCulture)
                     + " ");
            aString = aString.Remove(aString.Length - 1, 1);
            return aString.ToString();
        }
        /// <summary>
        /// Méthode de conversion de string en tableau 1D de int
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected int[] ConvertStringToIntArray(string anArray)
        {
            // Only spaces separate values. An empty string gives an empty array.
            string[] aLines = anArray.Split(new char[] { ' ' },
                StringSplitOptions.RemoveEmptyEntries);

            int[] aMatrix = new int[aLines.Length];
            int aX = 0;
            foreach (string aLine in aLines)
            {
                // Unlike the floating-point readers, this does not replace commas. A token such as
                // "1,5" or "1.5" throws a FormatException.
                aMatrix[aX] = Int32.Parse(aLine.Trim(), CultureInfo.InvariantCulture);
                aX++;
            }
            return aMatrix;
        }
        /// <summary>
        /// Méthode de conversion de string en tableau 2D de int
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected int[,] ConvertStringToInt2DArray(string anArray)
        {
            // Rows are split on ";" and cells on spaces. Rows are padded with zeros to the longest
            // row, and a trailing ";" gives an extra zero row.
            string[] aLines = anArray.Split(';');
            List<string[]> columns = new List<string[]>();

            foreach (string aLine in aLines)
            {
                columns.Add(aLine.Split(new char[] { ' ' },
                   StringSplitOptions.RemoveEmptyEntries));
            }
            int lignes_max = columns.Select(column => column.Length).Max();
            int[,] aMatrix =
                new int[aLines.Length, lignes_max];

            int aY = 0;
            foreach (string[] col in columns)
            {
                int aX = 0;
                foreach (string aCol in col)
                {
                    // Each token must be a plain integer; decimals are rejected.
                    aMatrix[aY, aX] = Int32.Parse(aCol.Trim(), CultureInfo.InvariantCulture);
                    aX++;
                }
                aY++;
            }
            return aMatrix;
        }
        /// <summary>
        /// Méthode de conversion de chaine de 2D de int en string
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertInt2DArrayToString(int[,] anArray)
        {
            // This uses the same "v v ;v v" layout as the double writer. The final " ;" is
            // removed, so it needs at least one cell.
            System.Text.StringBuilder aString = new System.Text.StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    aString.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture)
                        + " ");
                }
                aString.Append(";");
            }
            aString = aString.Remove(aString.Length - 2, 2);
            return aString.ToString();
        }

        /// <summary>
        /// Température maximale aval du génerateur    
        /// </summary>
        public double Theta_max_av_IGen
        {
            get
            {
                // The upper limit starts at 100 °C. A declared maximum only lowers it when
                // temperature limits are active, so it can never rise above 100.
                double Theta_max_av_IGen = 100.0;
                if (this.Lim_Theta_Ecs != E_Lim_T.Pas_de_limite)
                {
                    // For example, Theta_Max_Av_Ecs = 65 gives 65, while 120 still gives 100. When
                    // Lim_Theta_Ecs is Non, the declared value is ignored.
                    Theta_max_av_IGen = Math.Min(Theta_max_av_IGen, Theta_Max_Av_Ecs);
                }
                return Theta_max_av_IGen;
            }
        }
    }
}
