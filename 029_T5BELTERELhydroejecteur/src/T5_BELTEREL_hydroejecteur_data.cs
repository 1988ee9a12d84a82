/*
 * Holds the input parameters of the intergroup hydro-ejector distribution. It also converts the
 * list of hydro-ejector groups to and from a matrix with six columns per group: Index, h, H, Psi,
 * t and pi. For XML the matrix travels as a string through Hydroejecteur_DTO, while the list
 * itself is excluded. Reading Hydroejecteur builds a fresh array from the list and writing it
 * rebuilds the list, so edits to an array already read take effect only once assigned back. The
 * engine reads the lengths, loss coefficients, circulator power and control type from here during
 * Run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions.Enums;
using static RT2012.Extensions.Outils_Data;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using System.ComponentModel.Composition;
using System.ComponentModel;






namespace T5_BELTEREL_hydroejecteur
{
    /// <summary>
    /// Serialized under the XmlRoot name shown and exported through MEF under the data interface.
    /// </summary>
    [XmlRoot("T5_BELTEREL_hydroejecteur")]
    [Export(typeof(IData_Distribution_Intergroupe_Chaud_Extension))]
    public class T5_BELTEREL_hydroejecteur_Data : RT2012.Extensions.Distribution_Intergroupe_Chaud.IData_Distribution_Intergroupe_Chaud_Extension
    {

        #region Instanciation of RT2012.Extensions.Distribution_Intergroupe_Chaud.IData_Distribution_Intergroupe_Chaud_Extension

        /// <summary>
        /// Starting with an empty list lets the matrix getter return a 0 × 6 array and lets
        /// Initialise loop zero times before any matrix is loaded.
        /// </summary>
        public T5_BELTEREL_hydroejecteur_Data()
        {
            Groupe_hydro_collection = new List<T5_BELTEREL_groupe_hydroejecteur>();

        }

        /// <summary>
        /// Group objects the engine runs; they are not serialized directly, only through the
        /// Hydroejecteur matrix.
        /// </summary>
        private List<T5_BELTEREL_groupe_hydroejecteur> _Groupe_hydro_collection;
        [XmlIgnore]
        internal List<T5_BELTEREL_groupe_hydroejecteur> Groupe_hydro_collection
        {
            get
            {
                return _Groupe_hydro_collection;
            }
            set
            {
                _Groupe_hydro_collection = value;
            }
        }

        private int _Id_Gen;
        /// <summary>
        /// Indice de la generation
        /// </summary>
        [RentaRo_Link(Title = "Indice de la generation", Link = "projet/generation")]
        public int Id_Gen
        {
            get { return _Id_Gen; }
            set { _Id_Gen = value; }
        }

        private int _Index;
        /// <summary>
        /// Index de l'objet
        /// </summary>
        [RentaRo_Property(Title = "Index de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index
        {
            get { return _Index; }
            set { _Index = value; }
        }

        private string _Name;
        /// <summary>
        /// Nom de l'objet
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public string Name
        {
            get { return _Name; }
            set { _Name = value; }
        }

        /// <summary>
        /// Read-only and excluded from XML, so it is neither saved nor loaded.
        /// </summary>
        [XmlIgnore()]
        public RT_Type_Prim Type_Prim
        {
            // Fixed value: this extension always reports itself as a hydraulic primary network.
            get { return RT_Type_Prim.Reseau_Distribution_Hydraulique; }
        }



        /// <summary>
        /// Kept only in memory; XmlIgnore keeps it out of the saved file.
        /// </summary>
        private RT2012.Extensions.Distribution_Intergroupe_Chaud.NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud _Ges_Reg_Primaire_Chaud;
        [XmlIgnore()]
        public RT2012.Extensions.Distribution_Intergroupe_Chaud.NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud
        {
            get { return _Ges_Reg_Primaire_Chaud; }
            set { _Ges_Reg_Primaire_Chaud = value; }
        }

        /// <summary>
        /// These explicit base-interface members forward to the public Index and Name, so both
        /// views share the same backing fields.
        /// </summary>
        int   RT2012.Extensions.Base.NORBEMEX_Data_Base.Index    { get { return Index; } set { Index = value; } }
        string   RT2012.Extensions.Base.NORBEMEX_Data_Base.Name    { get { return Name; } set { Name = value; } }

        #endregion




        private double _Lvc_Prim;

        [RentaRo_Property(Title = "Longueur totale du réseau de distribution en volume chauffé", Unit = "m", Min = "0", Max = "+infini")]
        public double Lvc_Prim
        {
            get { return _Lvc_Prim; }
            set { _Lvc_Prim = value; }
        }

        private double _Lhvc_Prim;

        [RentaRo_Property(Title = "Longueur totale du réseau de distribution hors volume chauffé", Unit = "m", Min = "0", Max = "+infini")]
        public double Lhvc_Prim
        {
            get { return _Lhvc_Prim; }
            set { _Lhvc_Prim = value; }
        }

        private double _Pcirc_Prim_Ch;

        [RentaRo_Property(Title = "Puissance des circulateurs du réseau intergroupe", Unit = "W", Min = "0", Max = "+infini")]
        public double Pcirc_Prim_Ch
        {
            get { return _Pcirc_Prim_Ch; }
            set { _Pcirc_Prim_Ch = value; }
        }

        private double _Umoyen_Vc_Prim_Ch;

        [RentaRo_Property(Title = "Coefficient de transfert thermique linéique spécifique de la distribution intergroupe chauffage en volume chauffé", Unit = "W/m.K", Min = "0", Max = "+infini")]
        public double Umoyen_Vc_Prim_Ch
        {
            get { return _Umoyen_Vc_Prim_Ch; }
            set { _Umoyen_Vc_Prim_Ch = value; }
        }


        private double _Umoyen_Hvc_Prim_Ch;

        [RentaRo_Property(Title = "Coefficient de transfert thermique linéique spécifique de la distribution intergroupe chauffage hors volume chauffé", Unit = "W/m.K", Min = "0", Max = "+infini")]
        public double Umoyen_Hvc_Prim_Ch
        {
            get { return _Umoyen_Hvc_Prim_Ch; }
            set { _Umoyen_Hvc_Prim_Ch = value; }
        }

        /// <summary>
        /// XmlEnum stores the members as 1 and 2, the two values the engine's switch tests. A field
        /// never assigned holds 0, which matches neither member.
        /// </summary>
        public enum E_Gest_Circ
        {
            [XmlEnum("1")]
            [RentaRo_Enum("Régulation du circulateur à vitesse variable et maintien du réseau à une pression différentielle")]
            Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante = 1,
            [XmlEnum("2")]
            [RentaRo_Enum("Régulation du circulateur à vitesse variable et variation de la pression différentielle du réseau")]
            Vitesse_Variable_Et_Variation_Du_Pression_Differentielle = 2
            

        }

        private E_Gest_Circ _Gest_Circ_Prim_Ch;

        [RentaRo_Property(Title = "Type de régulation du circulateur de la sitribution intergroupe chauffage", Unit = "-", Min = "0", Max = "3")]
        public E_Gest_Circ Gest_Circ_Prim_Ch
        {
            get { return _Gest_Circ_Prim_Ch; }
            set { _Gest_Circ_Prim_Ch = value; }
        }



        /// <summary>
        /// Index de la distribution groupe associé, h: hauteur manométrique au niveau de l’émetteur, H: pression différentielle aux bornes de l’hydro-éjecteur, Psi : caractéristique propre de l’hydro-éjecteur, t : rapport des sections de l’hydro-éjecteur, pi : rapport de pression de l’hydro-éjecteur 
        /// </summary>
        [RentaRo_Property(Title = "Collection des hydroejecteurs par émetteur: Index de la distribution groupe associé, h: hauteur manométrique au niveau de l’émetteur, H: pression différentielle aux bornes de l’hydro-éjecteur, Psi : caractéristique propre de l’hydro-éjecteur, t : rapport des sections de l’hydro-éjecteur, pi : rapport de pression de l’hydro-éjecteur")]
        [EditorBrowsable(EditorBrowsableState.Advanced)]
        [XmlElement("Hydroejecteur")]
        [Browsable(false)]
        public string Hydroejecteur_DTO
        {
            get
            {
                // Each read rebuilds the string from the current group list by way of the
                // Hydroejecteur getter.
                return InstancePartagee.ConvertDouble2DArrayToString(Hydroejecteur);
            }
            set
            {
               // Parsing the string and passing it to the Hydroejecteur setter replaces the whole
               // group list.
               Hydroejecteur = InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }

        [RentaRo_Property(Title = "Collection des hydroejecteurs par émetteur")]
        [XmlIgnore]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Hydroejecteur
        {
            get
            {
                // Returns a new array on each read, so writing into its cells does not change the
                // groups.
                return ConverthydrogroupeToDouble2DArray(Groupe_hydro_collection);
            }
            set
            {
                // Assigning a matrix discards the previous group objects and any state they held.
                Groupe_hydro_collection = ConvertDouble2DArrayTohydrogroupe(value);
            }
        }


        /// <summary>
        /// Builds one group per row. A 3 × 6 array gives three groups and a 3 × 4 array throws
        /// ArgumentException. A single-column array passes neither test and yields an empty list.
        /// Columns past the sixth are ignored.
        /// </summary>
        private List<T5_BELTEREL_groupe_hydroejecteur> ConvertDouble2DArrayTohydrogroupe(double[,] value) 
        {
            List<T5_BELTEREL_groupe_hydroejecteur> hydroejecteur = new List<T5_BELTEREL_groupe_hydroejecteur>();
            // GetUpperBound(1) is the last column index, so this needs at least two columns.
            if (value.GetUpperBound(1) >= 1)
            {

                // At least six columns are needed, one for each stored field.
                if (value.GetUpperBound(1) >= 5)
                {

                    for (int i = 0; i <= value.GetUpperBound(0); i++)
                    {
                        hydroejecteur.Add(new T5_BELTEREL_groupe_hydroejecteur());
                        // The cast truncates toward zero, so 2.7 becomes index 2.
                        hydroejecteur[i].Index = (int)value[i, 0];
                        hydroejecteur[i].h = value[i, 1];
                        hydroejecteur[i].H = value[i, 2];
                        hydroejecteur[i].Psi = value[i, 3];
                        hydroejecteur[i].t = value[i, 4];
                        hydroejecteur[i].pi = value[i, 5];

                    }
                }
                else
                {
                    throw new ArgumentException("Les hydro-éjecteurs n'ont pas été saisis correctement ", "Hydroejecteur");
                }
            }

            return hydroejecteur;
        }

        private double[,] ConverthydrogroupeToDouble2DArray(List<T5_BELTEREL_groupe_hydroejecteur> hydro)
        {
            // Rows follow list order and the width is fixed at six; an empty list gives a 0 × 6
            // array.
            double[,] arrayhydro = new Double[hydro.Count, 6];
            {
                for (int i = 0; i <= arrayhydro.GetUpperBound(0); i++)
                {
                    // Index is stored as a double, the reverse of the integer cast used when
                    // reading the matrix.
                    arrayhydro[i, 0] = hydro[i].Index;
                    arrayhydro[i, 1] = hydro[i].h;
                    arrayhydro[i, 2] = hydro[i].H;
                    arrayhydro[i, 3] = hydro[i].Psi;
                    arrayhydro[i, 4] = hydro[i].t;
                    arrayhydro[i, 5] = hydro[i].pi;
                }
            }
            return arrayhydro;
        }

    }
}
