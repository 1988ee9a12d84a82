using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Xml.Serialization;
using RT2012.Extensions.Enums;

using RT2012.Extensions;
using System.ComponentModel.Composition;
using RentaRo;

namespace ValreRex
{
      
    /// <summary>
    /// The class is exported through MEF under the tank-source extension interface, so the host
    /// finds it by that contract. The XML root element name is ValreRex.
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("ValreRex")]
    public  class ValreRex_Data : Data_Object_Base, IData_Source_Ballon_Base_Extension, IData_Generateur_Thermodynamique, IData_Service_Chauffage, IData_Service_ECS
    {
        #region Constructeurs et destructeurs

        /// <summary>
        /// Parameterless constructor, which XmlSerializer and MEF both need to create instances.
        /// </summary>
        public ValreRex_Data()
            : base()
        {  }
        /// <summary>
        /// Empty finalizer. The class holds no unmanaged resources to release.
        /// </summary>
        ~ValreRex_Data()
        {  }
        #endregion

        #region Nombre de générateurs

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public int Rdim { get; set; }

        #endregion

        
        #region Priorité


        /// <summary>
        /// Indice de priorité de fonctionnement du générateur pour le chauffage
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }

        /// <summary>
        /// Indice de priorité de fonctionnement du générateur pour l'ECS
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get; set; }
        #endregion

        #region Source amont
        /// <summary>
        /// Identifiant de la source amont (généralement du ballon)
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }
        #endregion

     

        #region CHAUFFAGE


        #region valeurs certifiées
        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées pour le chauffage (Fait l'objet d'un test exclusif avec les valeurs déclarées pivot) (1, 0)
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        [RentaRo_Group("CHAUFFAGE : Performances à pleine charge")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch { get; set; }

        /// <summary>
        /// Valeurs des températures aval de la machine pour le chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de boucle /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_DS_Vecteur_Air_Ch { get; set; }

        /// <summary>
        /// Valeurs des températures amont de la machine pour le chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de boucle /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_DS_Vecteur_Air_Ch { get; set; }

        /// <summary>
        /// Matrice des performances exprimée en COP pour le chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Performance_Ch { get; set; }
        /// <Summary>XML for the Performance_Ch property
        /// Don't use directly !!! Xml Serialization only !!!
	    /// </summary>
  	    [XmlElement("Performance_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
	    public string Performance_DTO_Ch
	    {
		    // XmlSerializer cannot write multidimensional arrays, so the matrix is marked
		    // XmlIgnore and travels through this string, with rows joined by ';' and values by
		    // spaces.
		    get
		    {
                // The matrix is read through ConvertDouble2DArrayToString, which walks it with
                // GetUpperBound.
                return ConvertDouble2DArrayToString(Performance_Ch);
		    }
		    set
		    {
                // Deserialization rebuilds the whole matrix from the text. The number of rows
                // comes from the number of ';'-separated segments and the number of columns from
                // the widest row.
                Performance_Ch = ConvertStringToDouble2DArray(value);
		    }
	    }

        /// <summary>
        /// Backing field for Pabs_Ch. The property reads and writes it directly, with no copy or
        /// check.
        /// </summary>
        private double[,] pabs_ch;
        /// <summary>Puissance absorbée à pleine charge en Chauffage</summary>
        /// <Remarks>Matrice des puissances absorbées à pleine charge en chauffage</Remarks>
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Pabs_Ch
        {
            get { return pabs_ch; }
            set { pabs_ch = value; }
        }
        /// <Summary>XML for the Pabs_Ch property
        /// Don't use directly !!! Xml Serialization only !!!
	    /// </summary>
  	    [XmlElement("Pabs_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
	    public string Pabs_DTO_Ch
	    {
		    // This is the text form of Pabs_Ch, in the same layout as the other matrices.
		    get
		    {
                return ConvertDouble2DArrayToString(Pabs_Ch);
		    }
		    set
		    {
                // Assigning here replaces the pabs_ch field with a newly parsed array.
                Pabs_Ch = ConvertStringToDouble2DArray(value);
		    }
	    }

        /// <summary>
        /// Matrice des indicateurs de certification ou de justification en chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] COR_Ch { get; set; }
        /// <Summary>XML for the COR_Ch property
        /// Don't use directly !!! Xml Serialization only !!!
	    /// </summary>
  	    [XmlElement("COR_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
	    public string COR_DTO_Ch
	    {
		    // COR_Ch is stored as doubles, so indicator values 0, 1 and 2 are written as "0", "1"
		    // and "2" under InvariantCulture.
		    get
		    {
                return ConvertDouble2DArrayToString(COR_Ch);
		    }
		    set
		    {
                COR_Ch = ConvertStringToDouble2DArray(value);
		    }
	    }

    #endregion
        #region Valeurs pivots
        /// <summary>
        /// Statut de la valeur pivot, 0: valeur non connue
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch { get; set; }
        /// <summary>
        /// Valeur pivot déclarée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ch { get; set; }

        /// <summary>
        /// Valeur déclarée de la puissance absorbée pour le chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch { get; set; }

        #endregion

        #region Arret de la machine
        /// <summary>
        /// Arrêt de la machine dû aux limites des températures des sources pour le chauffage (Fait l'objet d'un test exclusif) page101
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        [RentaRo_Group("CHAUFFAGE : Températures limites de fonctionnement")]
        public E_Lim_T Lim_Theta_Ch { get; set; }

        /// <summary>
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner pour le chauffage  (Fait l'objet d'un test exclusif)
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch { get; set; }

        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner pour le chauffage (Fait l'objet d'un test exclusif)
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch { get; set; }
        #endregion

        #region charge réelle

        #region Statut de la définition des performances à charge partielle (1, 0)
        /// <summary>
        /// Statut de la définition des performances à charge partielle Ok (=1), Valeurs Spécifiés en certifié (=3), non défini (=0)
        /// </summary>
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        [RentaRo_Group("CHAUFFAGE : Fonctionnement à charge réelle")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch { get; set; }

        #endregion
        #region  page 74

        /// <summary>
        /// Type de fonctionnement du compresseur (Cf. page 74 du Cas Gnénériques) (0,1)
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch { get; set; }


        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu (non connues car valeur par défaut, justifiées ou certifiées par un organisme agrée) page74 (0,1, 2)
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch { get; set; }




        /// <summary>
        /// Sensibilité de la puissance fournie pour des taux de charge partiels en liaison avec le LRcontmin
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch { get; set; }

        /// <summary>
        /// Correcteur de performance LC(LRcon_min) Possibilité de rentrer des valeurs de performance pour une charge partielle LRcontmin
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch { get; set; }


        #endregion
        #region  page 75
        /// <summary>
        /// Statut justifié ou certifié du Taux en Chauffage (Voir fiche 5)
        /// </summary>
        [RentaRo_Property(Title = "Statut du Taux en Chauffage", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch { get; set; }
       
        /// <summary>
        /// Puissance électrique de « pompes et auxiliaires divers », Prise en compte de la puissance électrique des auxiliaires dans le calcul des charges d'auxiliaires (taux relatif à la puissance maximale fournie par le générateur) = Taux * Pcapnettotale. (Attention, pas Pnom) (0/1)
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage", Value = "0", Min = "0", Max = "1")]
        public double Taux_Ch { get; set; }
        #endregion

        #region Typologie entete page 102
        /// <summary>
        /// Typologie des emetteurs
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch { get; set; }

        #endregion



 #endregion
        #endregion

        #region ECS

        #region valeurs certifiées

        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées pour l'Ecs (Fait l'objet d'un test exclusif avec les valeurs déclarées pivot)(1, 0)
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
        [RentaRo_Group("ECS : Performances à pleine charge")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs { get; set; }

        /// <summary>
        /// Valeurs des températures aval de la machine pour l'ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de boucle/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_DS_Vecteur_Air_Ecs { get; set; }

        /// <summary>
        /// Valeurs des températures amont de la machine pour l'ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de boucle/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_DS_Vecteur_Air_Ecs { get; set; }
        /// <summary>
        /// Matrice des performances exprimée en COP pour l'Ecs.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER) en ECS", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Performance_Ecs { get; set; }
        /// <Summary>XML for the Performance_Ecs property
        /// Don't use directly !!! Xml Serialization only !!!
	    /// </summary>
  	    [XmlElement("Performance_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
	    public string Performance_DTO_Ecs
	    {
		    // This is the text form of Performance_Ecs, in the same row and column layout as the
		    // heating matrices.
		    get
		    {
                return ConvertDouble2DArrayToString(Performance_Ecs);
		    }
		    set
		    {
                Performance_Ecs = ConvertStringToDouble2DArray(value);
		    }
	    }

        /// <summary>
        /// Backing field for Pabs_Ecs, which the property accesses in the same direct way as
        /// Pabs_Ch.
        /// </summary>
        private double[,] pabs_Ecs;
        /// <summary>Puissance absorbée à pleine charge en Ecs</summary>
        /// <Remarks>Matrice des puissances absorbées à pleine charge en Ecs</Remarks>
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Pabs_Ecs
        {
            get { return pabs_Ecs; }
            set { pabs_Ecs = value; }
        }
        /// <Summary>XML for the Pabs_Ecs property
        /// Don't use directly !!! Xml Serialization only !!!
	    /// </summary>
  	    [XmlElement("Pabs_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
	    public string Pabs_DTO_Ecs
	    {
		    // This is the text form of Pabs_Ecs, in the same layout as the other matrices.
		    get
		    {
                return ConvertDouble2DArrayToString(Pabs_Ecs);
		    }
		    set
		    {
                Pabs_Ecs = ConvertStringToDouble2DArray(value);
		    }
	    }

        /// <summary>
        /// Matrice des indicateurs de certification ou de justification en ecs.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] COR_Ecs { get; set; }
        /// <Summary>XML for the COR_Ecs property
        /// Don't use directly !!! Xml Serialization only !!!
	    /// </summary>
  	    [XmlElement("COR_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
	    public string COR_DTO_Ecs
	    {
		    // This is the text form of COR_Ecs, in the same layout as the other matrices.
		    get
		    {
                return ConvertDouble2DArrayToString(COR_Ecs);
		    }
		    set
		    {
                COR_Ecs = ConvertStringToDouble2DArray(value);
		    }
	    }

        #endregion

        #region Valeurs pivots

        /// <summary>
        /// Statut de la valeur pivot, 0: valeur non connue
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs { get; set; }

        /// <summary>
        /// Valeur pivot déclarée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ecs { get; set; }

        /// <summary>
        /// Valeur déclarée de la puissance absorbée pour le Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs { get; set; }

        #endregion

        #region Arret de la machine

        /// <summary>
        /// Arrêt de la machine dû aux limites des températures des sources pour le Ecs (Fait l'objet d'un test exclusif)
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        [RentaRo_Group("ECS : Températures limites de fonctionnement")]
        public E_Lim_T Lim_Theta_Ecs { get; set; }

        /// <summary>
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner pour le Ecs  (Fait l'objet d'un test exclusif)
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs { get; set; }

        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner pour le Ecs (Fait l'objet d'un test exclusif)
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs { get; set; }

        #endregion

        #endregion

        #region Interface Ballon

        /// <summary>
        /// Identifiant du fluide aval
        /// </summary>
        public RT2012.Extensions.E_Id_Fluide Id_Fl_Aval
        {
            // The downstream fluid identifier is fixed and does not depend on any property of the
            // instance.
            get { return E_Id_Fluide.Eau; }

        }

        /// <summary>
        /// Identifiant du fluide Amont
        /// </summary>
        public RT2012.Extensions.RT_Id_Fl_Amont Id_Fl_Amont
        {
            // The upstream fluid identifier is fixed as well, whatever the configured source.
            get { return RT_Id_Fl_Amont.Eau; }

        }

        /// <summary>
        /// Température(s) maximales en fonction de la priorité  des generateurs pour le ballon Sortie : Temperature(s) de fonctionnement en °C dans l'ordre des priorites en entree en partant de 1.
        /// </summary>
        public double[] Val_Temp_Aval { get; set; }
        /// <summary>
        /// Identifiant du fonctionnement du générateur 0 pour ECS, 1 pour chauffage et 2 pour les 2, 4 : spécifique aux ballons
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // The generator always reports the same type: heating and DHW, its two services.
            get { return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS; }
        }

        /// <summary>
        /// Méthode de conversion d'un tableau de double en une chaine de caracteres
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertDoubleArrayToString(double[] anArray)
        {
            StringBuilder anSb = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
            {
                // InvariantCulture always writes a dot as the decimal separator, whatever the
                // machine's locale, so the saved text reads back the same way everywhere.
                anSb.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
            }
            // Every value was appended with a trailing space, so removing the last character
            // leaves values separated by single spaces, e.g. {1.5, 2} gives "1.5 2".
            anSb = anSb.Remove(anSb.Length - 1, 1);
            return anSb.ToString();
        }
        /// <summary>
        /// Méthode de conversion d'une chaine de caracteres en un tableau de double
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected double[] ConvertStringToDoubleArray(string anArray)
        {
            // RemoveEmptyEntries lets repeated or trailing spaces pass without producing empty
            // tokens that would fail to parse.
            string[] resStr = anArray.Split(new[] { Char.Parse(" ") }, StringSplitOptions.RemoveEmptyEntries);
            double[] resArray = new double[resStr.Length];
            int i = 0;
            foreach (string str in resStr)
            {
                // Commas are turned into dots before parsing, so both "1,5" and "1.5" read as 1.5
                // under InvariantCulture.
                resArray[i++] = Double.Parse(str.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
            }
            return resArray;
        }
        /// <summary>
        /// Méthode de conversion d'une chaine de caracteres en un tableau à 2 dimensions
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected double[,] ConvertStringToDouble2DArray(string anArray)
        {
            // The rows are split on ';' without removing empty entries, so every segment counts as
            // a row, including an empty one. The row count of the result always equals the number
            // of segments.
            string[] resStr = anArray.Split(new[] { Char.Parse(";") });
            List<string[]> resPreArray = new List<string[]>();
            foreach (string str in resStr)
            {
                // Inside a row, values are separated by spaces, and repeated spaces are ignored.
                // For example, "1 2 ;3 4" gives the rows {"1","2"} and {"3","4"}.
                resPreArray.Add(str.Split(new[] { Char.Parse(" ") }, StringSplitOptions.RemoveEmptyEntries));

            }
            // The column count is taken from the longest row, so rows of different lengths still
            // fit into one rectangular array.
            int maxCol = resPreArray.Select(column => column.Count()).Max();
            // Cells that a shorter row does not fill keep the default value 0. For example, "1
            // 2;3" gives {{1,2},{3,0}}.
            double[,] resArray = new double[resStr.Count(), maxCol];
            int lig = 0;
            foreach (string[] anArr in resPreArray)
            {
                int col = 0;
                foreach (string str in anArr)
                {
                    // The decimal comma is accepted the same way as in the one-dimensional parser.
                    resArray[lig, col++] = Double.Parse(str.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                }
                lig++;
            }
            return resArray;
        }

        /// <summary>
        /// Méthode de conversion d'un tableau à 2 dimensions en chaine de caracteres
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertDouble2DArrayToString(double[,] anArray)
        {
            if (anArray == null) return null;
            StringBuilder anSb = new StringBuilder();
            // GetUpperBound is inclusive, hence the <= in both loops.
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    anSb.Append(anArray[i, j].ToString(CultureInfo.InvariantCulture) + " ");
                }
                // Each row ends with ';' right after the space that follows its last value, so
                // every row ends in " ;".
                anSb.Append(";");
            }
            // Removing two characters strips the final " ;". For example, {{1,2},{3,4}} becomes "1
            // 2 ;3 4 ;" and then "1 2 ;3 4", which ConvertStringToDouble2DArray reads back as the
            // same 2x2 matrix.
            anSb = anSb.Remove(anSb.Length - 2, 2);
            return anSb.ToString();
        }

        /// <summary>
        /// Méthode de conversion d'une chaine de caracteres en un tableau à 2 dimensions
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected float[,] ConvertStringToFloat2DArray(string anArray)
        {
            string[] resStr = anArray.Split(new[] { Char.Parse(";") });
            List<string[]> resPreArray = new List<string[]>();
            foreach (string str in resStr)
            {
                resPreArray.Add(str.Split(new[] { Char.Parse(" ") }, StringSplitOptions.RemoveEmptyEntries));

            }
            // As in the double version, the widest row sets the column count, and missing cells
            // stay 0.
            int maxCol = resPreArray.Select(column => column.Count()).Max();
            float[,] resArray = new float[resStr.Count(), maxCol];
            int lig = 0;
            foreach (string[] anArr in resPreArray)
            {
                int col = 0;
                foreach (string str in anArr)
                {
                    resArray[lig, col++] = float.Parse(str.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                }
                lig++;
            }
            return resArray;
        }

        /// <summary>
        /// Méthode de conversion d'un tableau à 2 dimensions en chaine de caracteres
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertFloat2DArrayToString(float[,] anArray)
        {
            StringBuilder anSb = new StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    anSb.Append(anArray[i, j].ToString(CultureInfo.InvariantCulture) + " ");
                }
                anSb.Append(";");
            }
            // This strips the final " ;" exactly as in the double version.
            anSb = anSb.Remove(anSb.Length - 2, 2);
            return anSb.ToString();
        }
        
           
        

        /// <summary>
        /// Méthode de conversion d'un tableau d'int en une chaine de caracteres
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertIntArrayToString(int[] anArray)
        {
            StringBuilder anSb = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
            {
                anSb.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
            }
            // This drops the last trailing space, as in ConvertDoubleArrayToString.
            anSb = anSb.Remove(anSb.Length - 1, 1);
            return anSb.ToString();
        }
        /// <summary>
        /// Méthode de conversion d'une chaine de caracteres en un tableau de d'int
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected int[] ConvertStringToIntArray(string anArray)
        {
            string[] resStr = anArray.Split(new[] { Char.Parse(" ") }, StringSplitOptions.RemoveEmptyEntries);
            int[] resArray = new int[resStr.Length];
            int i = 0;
            foreach (string str in resStr)
            {
                // Unlike the double parsers, commas are not replaced here. Integer text is
                // expected to contain only digits and sign.
                resArray[i++] = Int32.Parse(str.Trim(), CultureInfo.InvariantCulture);
            }
            return resArray;
        }
        /// <summary>
        /// Méthode de conversion d'une chaine de caracteres en un tableau à 2 dimensions d'Int
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected int[,] ConvertStringToInt2DArray(string anArray)
        {
            string[] resStr = anArray.Split(new[] { Char.Parse(";") });
            List<string[]> resPreArray = new List<string[]>();
            foreach (string str in resStr)
            {
                resPreArray.Add(str.Split(new[] { Char.Parse(" ") }, StringSplitOptions.RemoveEmptyEntries));

            }
            // The widest row gives the column count, and shorter rows are padded with 0.
            int maxCol = resPreArray.Select(column => column.Length).Max();
            int[,] resArray = new int[(resStr.Length), maxCol];
            int lig = 0;
            foreach (string[] anArr in resPreArray)
            {
                int col = 0;
                foreach (string str in anArr)
                {
                    resArray[lig, col++] = Int32.Parse(str.Trim(), CultureInfo.InvariantCulture);
                }
                lig++;
            }
            return resArray;
        }

        /// <summary>
        /// Méthode de conversion d'un tableau à 2 dimensions d'Int en chaine de caracteres
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertInt2DArrayToString(int[,] anArray)
        {
            StringBuilder anSb = new StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    anSb.Append(anArray[i, j].ToString(CultureInfo.InvariantCulture) + " ");
                }
                anSb.Append(";");
            }
            // Same layout as the double matrices: "1 2 ;3 4" for {{1,2},{3,4}}.
            anSb = anSb.Remove(anSb.Length - 2, 2);
            return anSb.ToString();
        }

        #endregion

        #region Interface PAC
        /// <summary>
        /// Température maximale en fonction de la priorité des generateurs pour le chauffage
        /// </summary>
        public double Theta_max_av_IGen
        {
            get
            {
                // The value starts at 100 °C as an upper ceiling. Each service whose limit is
                // active can only lower it.
                double res = 100.0;
                // The heating limit counts only when Lim_Theta_Ch is not Pas_de_limite. For
                // example, 55 for heating with no ECS limit gives 55.
                if (Lim_Theta_Ch != E_Lim_T.Pas_de_limite) res = Math.Min(res,Theta_Max_Av_Ch);
                // With both limits active, the lower one wins. For example, 55 for heating and 60
                // for ECS gives 55. With neither active, the result stays 100.
                if (Lim_Theta_Ecs != E_Lim_T.Pas_de_limite) res = Math.Min(res,Theta_Max_Av_Ecs);
                return res;
            }
        }

        #endregion

    }
}
