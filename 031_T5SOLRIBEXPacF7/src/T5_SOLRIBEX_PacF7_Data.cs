/*
 * Stores the settings of a generator that serves only ECS and draws on a grey-water source. It is
 * exported through MEF as an IData_Generateur_Instantane_Extension. Scalar values are edited
 * through RentaRo attributes and saved by XmlSerializer. The XmlIgnore'd 2D matrices are saved
 * through hidden string DTO properties, which convert on every get and set: the COP,
 * absorbed-power and certification matrices use a column-major text form, while the grey-water
 * emitter table uses a row-major form that is further mapped to and from an Eauxgrises object.
 * Tank values are forwarded to an internal ballon_EC, so both inner objects must exist before any
 * property is set, which the constructor ensures.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using System.Text;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Linq;
using RT2012.Extensions;
using RentaRo;
using T5_Eaux_grises;

namespace T5_SOLRIBEX_PacF7
{
    /// <summary>
    /// XmlSerializer writes and expects this root element name, so renaming it stops XML saved
    /// under the old name from loading.
    /// </summary>
    [XmlRoot("T5_SOLRIBEX_PacF7")]

    [Export(typeof(IData_Generateur_Instantane_Extension))]
    public class T5_SOLRIBEX_PacF7_Data : IData_Generateur_Instantane_Extension, IData_Generateur_Thermodynamique, IData_Service_ECS
    {
        #region Constructeur

        /// <summary>
        /// XmlSerializer calls this parameterless constructor before applying elements, so EC must
        /// already exist when the V_tot, UA_s and Statut_UA_s setters write into it.
        /// </summary>
        public T5_SOLRIBEX_PacF7_Data()
        {
            this.EC = new ballon_EC();
            // Gives the ECS_EG getter an object to read; the ECS_EG setter later replaces it with
            // a new instance.
            this.ballon_ECS_EG = new Eauxgrises();
        }

        #endregion

        #region interface IData_Generateur_Instantane

        [RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }

        [RentaRo_Property(Title = "Identificateur unique de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }

        /// <summary>
        /// Always 1, and any assigned value is dropped.
        /// </summary>
        [RentaRo_Property( Title = "Rdim", Unit = "-", Min = "1", Max = "1" )]
        [XmlIgnore]
        public int Rdim
        {
            get { return 1; }
            set { }
        }

        /// <summary>
        /// Get-only and fixed at ECS, the only operating mode this data reports.
        /// </summary>
        [RentaRo_Property(Title = "Id_Fou_Gen")]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.ECS;
            }
        }

        [RentaRo_Property(Title = "Priorité ECS", Unit = "-", Min = "1", Max = "+infini")]
        public int Idpriorite_Ecs { get; set; }

        #endregion

        #region IData_Generateur

        /// <summary>
        /// Fixed to water (the grey-water tank upstream), with nothing stored.
        /// </summary>
        [RentaRo_Property(Title = "Type de fluide amont")]
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            get
            {
                return RT_Id_Fl_Amont.Eau;
            }
        }

        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set;}

        /// <summary>
        /// Fixed to water and get-only, like the upstream fluid, so nothing about it is stored.
        /// </summary>
        [RentaRo_Property(Title = "Fluide aval : eau")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                return E_Id_Fluide.Eau;
            }
        }

        #endregion

        #region section 3.3.7 ECS

        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut")]
        public E_Val_Declaree_Defaut Statut_val_pivot { get; set; }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) des machines lorsqu’il n’y a pas de performance certifiée ou justifiée")]
        public double ValECS_pivot { get; set; }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "W", Min = "0", Max = "+infini")]
        public double ValPabs_pivot { get; set; }

        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées" )]
        public E_Ex_Valeur_Certifiee Statut_donnees { get; set; }

        /// <summary>
        /// Four rows by three columns, laid out by the RentaRo_Matrix headers (rows 35 to 65,
        /// columns 16, 19, 22). It reaches the XML only as text through ValECS_DTO.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des COP")]
        [XmlIgnore]
        [RentaRo_Matrix(ColumnsNumber=3, RowsNumber=4,ColumnsHeader="16 19 22",RowsHeader="35 45 55 65")]
        public double[,] ValECS { get; set; }

        /// <summary>
        /// Column-major text of ValECS: one ';' group per column, with values from top to bottom,
        /// so a 4x3 matrix gives three groups of four numbers. ValECS must be set before this is
        /// read, and each set replaces ValECS with a new array.
        /// </summary>
        [XmlElement("ValECS")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValECS_DTO
        {
            get
            {
                return ConvertDouble2DArrayToString(ValECS);
            }
            set
            {
                ValECS =  ConvertStringToDouble2DArray(value);
            }
        }

        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge")]
        [RentaRo_Matrix(ColumnsNumber = 3, RowsNumber = 4, ColumnsHeader = "16 19 22", RowsHeader = "35 45 55 65")]
        [XmlIgnore]
        public double[,] ValPabs { get; set; }

        /// <summary>
        /// Same column-major round trip as ValECS_DTO, applied to ValPabs.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("ValPabs")]
        public string ValPabs_DTO
        {
            get
            {
                return ConvertDouble2DArrayToString(ValPabs);
            }
            set
            {
                ValPabs = ConvertStringToDouble2DArray(value);
            }
        }

        [RentaRo_Property( Title = "Matrice des indicateurs de certification (1) ou de justification (2).")]
        [RentaRo_Matrix(ColumnsNumber = 3, RowsNumber = 4, ColumnsHeader = "16 19 22", RowsHeader = "35 45 55 65")]
        [XmlIgnore]
        public double[,] ValCOR { get; set; }

        /// <summary>
        /// Same column-major round trip as ValECS_DTO, applied to ValCOR.
        /// </summary>
        [XmlElement("ValCOR")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValCOR_DTO
        {
            get
            {
                return ConvertDouble2DArrayToString(ValCOR);
            }
            set
            {
                ValCOR = ConvertStringToDouble2DArray(value);
            }
        }

        [RentaRo_Property(Title = "Puissance des pompes d'amené d'eaux grises à la PAC", Unit = "W", Min = "0", Max = "+infini")]
        public double Ppompe { get; set; }

        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources")]
        public double Lim_Theta { get; set; }

        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Min = "-infini", Max = "+infini")]
        public double Theta_min_am { get; set; }

        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Min = "0", Max = "+infini")]
        public double Theta_max_av { get; set; }



        #endregion

        #region section 3.6.3 ECS

        // HYPOTHESE ON NE MODIFIE PAS LES ENUMERATIONS DE CE BALLON PUISQU IL SERAIT MIEUX D UTILISER UN BALLON D'ECS

        internal ballon_EC EC { get; set; }
        
        /// <summary>
        /// The value lives only in EC. Because XmlSerializer writes public members only, these
        /// three pass-through properties are what carries the tank data into the XML.
        /// </summary>
        [RentaRo_Property(Title = "Statut du coefficient de pertes thermiques du ballon d'eau chaude, 1: valeur par défaut, 2: valeur justifié, 3: valeur certifiée")]
        public E_Val_Certifiee_Declaree_Defaut_Ballon Statut_UA_s
        {
            get { return EC.Statut_UA_s; }
            set { EC.Statut_UA_s = value; }
        }

        [RentaRo_Property(Title = "Volume total du ballon d'eau chaude", Unit = "litre", Min = "0", Max = "+infini")]
        public double V_tot { get { return EC.V_tot; } set { EC.V_tot = value; } }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon d'eau chaude", Unit = "W/m².K", Min = "0", Max = "+infini")]
        public double UA_s { get { return EC.UA_s; } set { EC.UA_s = value; } }

        #endregion
        #region Ballon_ECS_EG

        /// <summary>
        /// Sole store of the grey-water emitter table. Being internal and XmlIgnore, it is
        /// persisted only through ECS_EG_DTO, which goes through ECS_EG.
        /// </summary>
        [RentaRo_Property(Title = "Définition des zones sur laquelle les eaux grises sont récupérées.", Unit = "-", Min = "0", Max = "+infini")]
        [XmlIgnore]
        internal Eauxgrises ballon_ECS_EG { get; set; }

        /// <summary>
        /// Row-major text of ECS_EG: one ';' group per group row, giving usage, surface, then eight
        /// values per emitter.
        /// </summary>
        [XmlElement("ECS_EG")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        [RentaRo_Property(Title = "Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}")]
        public string ECS_EG_DTO
        {
            get
            {
                return ConvertDouble2DArrayToString_ECSEG(ECS_EG);
            }
            set
            {
                ECS_EG = ConvertStringToDouble2DArray_ECSEG(value);
            }
        }

        /// <summary>
        /// Rebuilt from ballon_ECS_EG on every get, so writing into the returned array changes
        /// nothing; assign a whole array instead. A set rebuilds ballon_ECS_EG and throws
        /// ArgumentException when fewer than ten columns are given.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] ECS_EG
        {
            get
            {
                return ConvertEauxgrisesToDouble2DArray(ballon_ECS_EG);
            }
            set
            {
                ballon_ECS_EG = ConvertDouble2DArrayToEauxGrises(value);
            }
        }


        #endregion
        #region Enums
        /// <summary>
        /// The XmlEnum digits make the XML hold 0, 1 or 2 rather than member names; sans_objet has
        /// no RentaRo_Enum label.
        /// </summary>
        public enum E_Ex_Valeur_Certifiee 
        {
            [XmlEnum("0")]
            sans_objet=0, 
            [XmlEnum("1")]
            [RentaRo_Enum("Valeur de performance certifiée ou mesurée")]
            Val_Perf_Certifiee_ou_Mesuree=1, 
            [XmlEnum("2")]
            [RentaRo_Enum("Aucune valeur de performance certifiée ou mesurée")]
            Aucune_Val_Per_Certifiee_ou_Mesuree=2 
        }
        /// <summary>
        /// Stored as the digits 0 to 3. Member 2 is shown as "Valeur justifiée", matching the
        /// numbering in the Statut_UA_s title.
        /// </summary>
        public enum E_Val_Certifiee_Declaree_Defaut_Ballon
        {
            [XmlEnum("0")]
            Sans_objet = 0, 
            [XmlEnum("1")]
            [RentaRo_Enum("Valeur par défaut")]
            Valeur_Par_Defaut_Ballon = 1, 
            [XmlEnum("2")]
            [RentaRo_Enum("Valeur justifiée")]
            Valeur_Declaree_Ballon = 2, 
            [XmlEnum("3")]
            [RentaRo_Enum("Valeur certifiée")]
            Valeur_Certifiee_Ballon = 3 
        }

        /// <summary>
        /// Stored as the digits 0 to 2, matching the 1 and 2 codes given in the Statut_val_pivot
        /// title.
        /// </summary>
        public enum E_Val_Declaree_Defaut
        {
            [XmlEnum("0")]
            Sans_objet = 0, 
            [XmlEnum("1")]
            [RentaRo_Enum("Valeur Déclarée")]
            Valeur_Declaree = 1, 
            [RentaRo_Enum("Valeur par défaut")]
            [XmlEnum("2")]
            Valeur_Par_Defaut = 2 
        }
       
        #endregion

        #region METHODES
        #region Conversion ECS EG

        /// <summary>
        /// Reads the row-major form: ';' separates rows and runs of spaces separate values.
        /// Example: "1 10 ;2 20 5" gives [[1,10,0],[2,20,5]], because the width comes from the
        /// longest row and shorter rows keep zeros in their last cells.
        /// </summary>
        protected double[,] ConvertStringToDouble2DArray_ECSEG(string anArray)
        {
            string[] rowsArray = anArray.Split(';');

            List<string[]> allValues = new List<string[]>();
            foreach (string item in rowsArray)
            {
                allValues.Add(item.Split(new char[]{' '}, StringSplitOptions.RemoveEmptyEntries));
            }

            // An empty input splits into one row with no values, so the result has one row and
            // zero columns, which ConvertDouble2DArrayToEauxGrises then rejects.
            int nbColumn = allValues.Select(column => column.Count()).Max();

            double[,] anArrayOut = new double[rowsArray.Count(), nbColumn];
            int iRow = 0;
            foreach (string[] row in allValues)
            {
                int iColumn = 0;
                foreach (string field in row)
                {
                    // Commas become dots before an invariant-culture parse, so "2,5" and "2.5"
                    // both give 2.5.
                    anArrayOut[iRow, iColumn] = double.Parse(field.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                    iColumn++;
                }
                iRow++;
            }

            return anArrayOut;
        }

        /// <summary>
        /// Row-major, unlike ConvertDouble2DArrayToString: each ";" closes one group row. The last
        /// two characters removed are the final " ;". An array with no rows gives null, so no
        /// element is written.
        /// </summary>
        protected string ConvertDouble2DArrayToString_ECSEG(double[,] anArray)
        {
            if (anArray.GetLength(0) == 0)
            {
                return null;
            }
            StringBuilder tBuilder = new StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    tBuilder.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                tBuilder.Append(";");
            }
            // For [[1,10],[2,20]] the builder holds "1 10 ;2 20 ;" and this trim leaves "1 10 ;2
            // 20".
            tBuilder = tBuilder.Remove(tBuilder.Length - 2, 2);
            return tBuilder.ToString();
        }

        /// <summary>
        /// Builds a new Eauxgrises with one group per row. Column 0 is cast to E_Usage_zone, column
        /// 1 fills both SHAB and SURT, and each emitter takes the next eight columns, so at least
        /// ten columns (one emitter) are required.
        /// </summary>
        private Eauxgrises ConvertDouble2DArrayToEauxGrises(double[,] value)
        {
            Eauxgrises eaux = new Eauxgrises();
            if (value.GetUpperBound(1) < 9)
            {
                throw new ArgumentException(

                                    "L'émetteur d'ECS pour l'eaux grises n'a pas été saisi correctement. ", "ECS_EG"
                                    );
            }
            else
            {
                //create groupe
                for (int i = 0; i <= value.GetUpperBound(0); i++)
                {
                    eaux.Groupe_Collection.Add(new groupe());
                    eaux.Groupe_Collection[i].Usage = (Eauxgrises.E_Usage_zone)value[i, 0];
                    eaux.Groupe_Collection[i].SHAB = value[i, 1];
                    eaux.Groupe_Collection[i].SURT = value[i, 1];//On considère que shab=surt

                    // Integer division on the last column index: 10 columns give (9-1)/8 = 1
                    // emitter and 18 give 2, while 17 give 15/8 = 1, leaving the extra seven
                    // columns unread.
                    int iemetteur_ECS = (value.GetUpperBound(1) - 1) / 8; // or 8 value for one ECS emitters (8 columns=8 items) |0||1|2||3||4||5||6||7||8|
                                                                          // Declaration of emitters

                    for (int j = 0; j < iemetteur_ECS; j++)
                    {
                        eaux.Groupe_Collection[i].Emetteur_ECS_Collection.Add(new emetteur_ECS());
                        // Emitter j reads columns 8j+2 to 8j+9; for j = 1 that is columns 10 to
                        // 17.
                        eaux.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e = value[i, 8 * j + 2];
                        // The same column feeds nb_lgt_gr_em_e, truncated toward zero by the int
                        // cast, and nu_gr_em_e unchanged.
                        eaux.Groupe_Collection[i].Emetteur_ECS_Collection[j].nb_lgt_gr_em_e = (int)value[i, 8 * j + 3];
                        eaux.Groupe_Collection[i].Emetteur_ECS_Collection[j].nu_gr_em_e = value[i, 8 * j + 3];
                        eaux.Groupe_Collection[i].Emetteur_ECS_Collection[j].id_corr_em_e = (int)value[i, 8 * j + 4];
                        eaux.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_melangeurs = value[i, 8 * j + 5];
                        eaux.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_mitigeur_thermo = value[i, 8 * j + 6];
                        eaux.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_temporisateur = value[i, 8 * j + 7];
                        // Double-to-enum casts go through the integer value, so 3.7 becomes member
                        // 3, and a number with no matching member is kept as that raw value.
                        eaux.Groupe_Collection[i].Emetteur_ECS_Collection[j].app_ecs = (Eauxgrises.E_Type_Appareil_San)value[i, 8 * j + 8];
                        eaux.Groupe_Collection[i].Emetteur_ECS_Collection[j].corr_util = value[i, 8 * j + 9];

                    }

                }

            }
            return eaux;
        }

        /// <summary>
        /// Inverse of ConvertDouble2DArrayToEauxGrises: one row per group, with width 2 + 8 × the
        /// largest emitter count over all groups. Example: groups with 1 and 3 emitters give 26
        /// columns, and the first row's columns 10 to 25 stay 0.
        /// </summary>
        private double[,] ConvertEauxgrisesToDouble2DArray(Eauxgrises ball)
        {
            //recherche le nombre max d'emetteur connectés à un ballon
            int maxemetteur = 0;
            for (int i = 0; i < ball.Groupe_Collection.Count; i++)
            {
                if (maxemetteur < ball.Groupe_Collection[i].Emetteur_ECS_Collection.Count)
                {
                    maxemetteur = ball.Groupe_Collection[i].Emetteur_ECS_Collection.Count;
                }
            }

            // With no emitter in any group the array has only two columns, and
            // ConvertDouble2DArrayToEauxGrises throws when given it back.
            double[,] ECS_EG_OUT = new double[ball.Groupe_Collection.Count, 2 + maxemetteur * 8];//8 items indiqués

            for (int i = 0; i <= ECS_EG_OUT.GetUpperBound(0); i++)
            {
                ECS_EG_OUT[i, 0] = (int)ball.Groupe_Collection[i].Usage;
                ECS_EG_OUT[i, 1] = ball.Groupe_Collection[i].SHAB;
                // Column 1 ends up holding SURT, since it is written after SHAB; the reader sets
                // both fields from this one value.
                ECS_EG_OUT[i, 1] = ball.Groupe_Collection[i].SURT;

                // (last index - 1) / 8 equals maxemetteur here, so the second bound is what stops
                // the loop at this group's own emitter count.
                for (int j = 0; j < (ECS_EG_OUT.GetUpperBound(1) - 1) / 8 && j < ball.Groupe_Collection[i].Emetteur_ECS_Collection.Count; j++)//On devrait déjà avoir le bon nombre d'émetteurs
                {
                    ECS_EG_OUT[i, 8 * j + 2] = ball.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e;
                    ECS_EG_OUT[i, 8 * j + 3] = ball.Groupe_Collection[i].Emetteur_ECS_Collection[j].nb_lgt_gr_em_e;
                    // As in column 1, the second write wins: column 8j+3 holds nu_gr_em_e.
                    ECS_EG_OUT[i, 8 * j + 3] = ball.Groupe_Collection[i].Emetteur_ECS_Collection[j].nu_gr_em_e;
                    ECS_EG_OUT[i, 8 * j + 4] = ball.Groupe_Collection[i].Emetteur_ECS_Collection[j].id_corr_em_e;
                    ECS_EG_OUT[i, 8 * j + 5] = ball.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_melangeurs;
                    ECS_EG_OUT[i, 8 * j + 6] = ball.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_mitigeur_thermo;
                    ECS_EG_OUT[i, 8 * j + 7] = ball.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_temporisateur;
                    ECS_EG_OUT[i, 8 * j + 8] = (int)ball.Groupe_Collection[i].Emetteur_ECS_Collection[j].app_ecs;
                    ECS_EG_OUT[i, 8 * j + 9] = ball.Groupe_Collection[i].Emetteur_ECS_Collection[j].corr_util;
                }

            }

            return ECS_EG_OUT;
        }

        #endregion
        #region Conversion double[][] to string
        // Utilitaires

        protected double[,] ConvertStringToDouble2DArray(string anArray)
        {
            // Reads the column-major form used by ValECS, ValPabs and ValCOR: each ';' group
            // becomes a column whose values fill rows from the top. The height is the longest
            // group, and shorter columns keep zeros at the bottom. Example: "1 2 ;3 4" gives
            // [[1,3],[2,4]].
            string[] columnsArray = anArray.Split(';');

            List<string[]> allValues = new List<string[]>();
            foreach (string item in columnsArray)
            {
                allValues.Add(item.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            int nbLines = allValues.Select(column => column.Count()).Max();

            double[,] anArrayOut = new double[nbLines, columnsArray.Count()];
            int iColumn = 0; // colonne
            foreach (string[] column in allValues)
            {
                int iRow = 0; // ligne
                foreach (string field in column)
                {
                    // Uses the same comma-tolerant invariant parse as the row-major reader.
                    anArrayOut[iRow, iColumn] = double.Parse(field.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                    iRow++;
                }
                iColumn++;
            }

            return anArrayOut;
        }

        /// <summary>
        /// Writes column by column, the transpose of the ECSEG writer's order, with a space after
        /// each value and ';' after each column, then drops the final " ;". [[1,3],[2,4]] gives "1
        /// 2 ;3 4", which ConvertStringToDouble2DArray reads back to the same matrix.
        /// </summary>
        protected string ConvertDouble2DArrayToString(double[,] anArray)
        {
            StringBuilder tBuilder = new StringBuilder();
            for (int j = 0; j <= anArray.GetUpperBound(1); j++)
            {
                for (int i = 0; i <= anArray.GetUpperBound(0); i++)
                {
                    tBuilder.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                tBuilder.Append(";");
            }
            tBuilder = tBuilder.Remove(tBuilder.Length - 2, 2);
            return tBuilder.ToString();
        }
        #endregion
        #endregion

    }
}
