namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// Nom de la classe = nom de l'extension avec ajout de _Data
    /// Exemple : T5_NOM_Traitement_Source_Appoint_Data
    /// </summary>
    /// <CONTROL_VERSION>1.2</CONTROL_VERSION>
    /// <summary>
    /// Classe d'échanges de données avec COMETH etabli les familles de donnees 
    /// </summary>
    /// <CONTROL_VERSION>1.3</CONTROL_VERSION>
    /// <history>
    /// 16/06 - MODIF.EN1 - changement du code en français pour T4F
    /// </history>
    /// HISTORIQUE
    /// <history>
    /// 27/11/2015	-	1.17.00.001		-	APPRO-T4F - Converti en 2 classes
    ///												- T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data
    ///												- T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS
    /// <summary>
    /// Classe d'échange pour les sources d'appoint des ballons thermodynamique à chauffage direct 
    /// </summary>
    /// </CONTROL_VERSION>
    /// <history>
    /// 24/11/17 - 1.19.0.0 - FA 306780 on créait qu'un seul script python, mais il faut les deux scripts python:
    ///                                 un pour les calculs, et un pour la génération de l'IHM.
    /// </history>
    /// <history>
    /// 05/12/17 - 1.19.0.6 - FA 307896 pCombustibleNonRenouvLivreGwh était absent de la sortie IHM
    /// </history>
    /// <history>
    /// 27/12/17 - 1.19.0.7 - FA 308089 Correction mise en forme
    /// </history>
    /// <history>
    /// 02/05/18 - 1.20.00	- utilise RT2012.Extensions
    /// 03/05/18 - 1.20.00	- IModeRuntime sans RT2012.Extensions
    /// </history>
    #region Using Directives
    using RT2012.Extensions;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Linq;
    using System.Xml;
    using System.Xml.Serialization;
    using System.Text;
    using RentaRo;
    using RT2012.Extensions.PlugOut;
    using System.ComponentModel.Composition;
    #endregion Using Directives

    /// <summary>
    /// Classe Data
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Appoint_Extension))]
    [XmlRoot("T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS")]
    public class T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data : Data_Object_Base, IData_Generateur_Thermodynamique, IRT_Data_Generateur, IData_Source_Ballon_Appoint_Extension, NORBEMEX_Data_Generateur, IRT_Data_Source_Ballon_Appoint, IData_Extension, IData_Service_ECS
    {
        #region constructeurs

        /// <summary>
        /// Constructeur
        /// </summary>
        public T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data()
			: base()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data()
        {
        }

        #endregion constructeur


        #region Implementation

        #region Proprietes Input de la donnée de génération

        /// <summary>
        /// Propriété
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Services assurés par le générateur", Value = "0", Min = "4")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Always reports the hot-water service only, whatever is set elsewhere; the engine
                // class reports Chauffage_et_ECS instead.
                return RT_Types_Fonctionnements_Generateur.ECS;
            }
        }

        /// <summary>
        /// Propriété
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public int Rdim
        {
            get;
            set;
        }

        #endregion

        #region Data Générateur de chauffage

        /// <summary>
        /// Propriété
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get;
            set;
        }

        /// <summary>
        /// Propriété
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont
        {
            get;
            set;
        }

        /// <summary>
        /// Type de générateur thermodynamique
        /// </summary>
        [RentaRo_Property(Title = "Type de générateur thermodynamique", Value = "1", Min = "1", Max = "6")]
        public E_Systeme_Thermodynamique_Double_Service Sys_Thermo
        {
            get;
            set;
        }

        #region performances à charge nominale en Ecs

        /// <summary>
        /// état des données d'entrée concernant les performances xPuissEcs_pc en ecs
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs
        {
            get;
            set;
        }

        /// <summary>
        /// Valeur des températures aval pour la machine eau de nappe/eau en fonctionnement d'Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs",
            Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Haute_Temperature_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs
        {
            get;
            set;
        }

        /// <summary>
        /// Valeur des températures amont pour la machine eau de nappe/eau en fonctionnement d'Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs",
            Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Haute_Temperature Theta_Amont_Eau_Glycolee_Eau_Ecs
        {
            get;
            set;
        }

        /// <summary>
        /// Valeur des températures aval pour la machine eau de nappe/eau en fonctionnement d'Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs",
        Value = "1")]
        public E_Temperatures_Aval_Eau_Eau_Ecs Theta_Aval_Eau_Eau_Ecs
        {
            get;
            set;
        }

        /// <summary>
        /// Valeur des températures amont pour la machine eau de nappe/eau en fonctionnement d'Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau_Ecs
        {
            get;
            set;
        }

        ///<summary>
        ///Matrice de performance (xEER) à charge nominale en ecs.
        ///</summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (GUE ou EER) en ECS", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ecs
        {
            get;
            set;
        }
        [XmlElement("Performance_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO_Ecs
        {
            get
            {
                // The matrix is written to XML as text through this string, since the double[,]
                // property itself is marked XmlIgnore and is never serialised directly.
                return ConvertDouble2DArrayToString(Performance_Ecs);
            }
            set
            {
                // Assigning this property on load rebuilds the matrix, so the XML element name
                // "Performance_Ecs" must stay stable for saved projects to reload.
                Performance_Ecs = ConvertStringToDouble2DArray(value);
            }
        }
        ///<summary>
        ///Matrice de puissance (xPuissEcs_pc) à charge nominale en ecs.
        ///</summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pconsgaz_Ecs
        {
            get;
            set;
        }
        [XmlElement("Pabs_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pcons_gaz_DTO_Ecs
        {
            get
            {
                // Saved under the element name "Pabs_Ecs", not the property name, so renaming the
                // element breaks existing files.
                return ConvertDouble2DArrayToString(Pconsgaz_Ecs);
            }
            set
            {
                Pconsgaz_Ecs = ConvertStringToDouble2DArray(value);
            }
        }
        ///<summary>
        ///Matrice des indicateurs de certification ou de justification en ecs.
        ///</summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs
        {
            get;
            set;
        }
        [XmlElement("COR_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ecs
        {
            get
            {
                return ConvertDouble2DArrayToString(COR_Ecs);
            }
            set
            {
                COR_Ecs = ConvertStringToDouble2DArray(value);
            }
        }
        /// <summary>
        /// valeur matrice de puissance auxiliaire en ecs
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2).")]
        public double[,] ValPaux_Ecs
        {
            get;
            set;
        }
        [XmlElement("Paux_pc_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValPaux_ECS_DTO
        {
            get
            {
                // Uses the shared helper from RT2012.Extensions rather than the local converters,
                // so the text format of this matrix follows that helper.
                return RT2012.Extensions.Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValPaux_Ecs);
            }
            set
            {
                ValPaux_Ecs = RT2012.Extensions.Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }
        /// <summary>
        /// Statut de la valeur pivot Val_GUE_PC en Ecs, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
        {
            get;
            set;
        }
        /// <summary>
        /// Valeur pivot déclarée de la performance (GUE) en ecs des machines lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (GUE) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_Ecs
        {
            get;
            set;
        }
        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs
        {
            get;
            set;
        }
        /// <summary>
        /// Statut de la valeur pivot Val_Paux_pc, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Unit = "-", Min = "1", Max = "2")]
        public E_Valeur_Declaree_Defaut Statut_Paux_Pivot_Ecs
        {
            get;
            set;
        }
        /// <summary>
        /// Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.",
            Unit = "kW", Min = "0", Max = "+infini")]
        public double Val_Paux_pc_Ecs
        {
            get;
            set;
        }

        #endregion performances à charge nominale en Ecs

        #region Temperatures extrêmes de fonctionnement

        /// <summary>
        ///  Arrêt de la machine dû aux limites des températures des sources témoin
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public E_Lim_T Lim_Theta_Ecs
        {
            get;
            set;
        }
        /// <summary>
        ///  Température maximale aval au delà de laquelle la machine ne peut plus fonctionner
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs",
        Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs
        {
            get;
            set;
        }
        /// <summary>
        ///  Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs",
        Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs
        {
            get;
            set;
        }
        #endregion Temperatures extrêmes de fonctionnement
        #endregion Données de Générateur de chauffage


        #region Données de production chauffage

        #region Statuts
        /// <summary>
        /// Correction performance en fonction de la charge à LRcontmin
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin ", Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Declaree_Defaut Statut_Bruleur_Ch
        {
            get;
            set;
        }


        /// <summary>
        /// Fonctionnement brûleur (NEW ANG 14132586) Mode continu ou cycles allumage/extinction brûleur
        /// </summary>
        [RentaRo_Property(Title = "Le mode de fonctionnement du brûleur - 1:Fonctionnement_mode_continu_bruleur_ou_cycles. 2:Fonctionnement_cycles_marche_arret_bruleur",
            Unit = "-", Min = "1", Max = "2")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur_Ch
        {
            get;
            set;
        }

        /// <summary>
        /// Statut utilisation valeur par défaut de l'échangeur
        /// </summary>
        [RentaRo_Property(Title = "Mode Chauffage - Valeurs déclarées et par défaut de l'échangeur", Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Declaree_Defaut Statut_Echangeur
        {
            get;
            set;
        }
        /// <summary>
        /// Présence échangeur eau/fumée
        /// </summary>
        [RentaRo_Property(Title = "Mode Chauffage - Présence d'un échangeur eau/fumée", Unit = "-", Min = "1", Max = "2")]
        public E_Presence_Echangeur Echangeur_Eau_Ch_Fumee
        {
            get;
            set;
        }

        /// <summary>
        /// Statut utilisation valeur par défaut Autres données
        /// </summary>
        [RentaRo_Property(Title = "Mode Chauffage - Statuts des valeurs utilisées pour paramétriser le fonctionnement continu",
            Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees_Ch
        {
            get;
            set;
        }
        #endregion




        #region Données cycles de fonctionnement chauffage

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch
        {
            get;
            set;
        }
        /// <summary>
        /// Correction performance en fonction de la charge à LRcontmin
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            get;
            set;
        }
        /// <summary>
        /// Puissance d’auxilliaire à charge nulle
        /// </summary>
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Unit = "-", Min = "0", Max = "+infini")]
        public double Paux0
        {
            get;
            set;
        }
        /// <summary>
        /// Rendement de combustion
        /// </summary>
        [RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz", Unit = "-", Min = "0", Max = "+infini")]
        public double Rdt_Comp
        {
            get;
            set;
        }
        /// <summary>
        /// Pertes à l'arrêt du brûleur avec un écart de température de 40°C entre la sortie du fluide et la température ambiante
        /// </summary>
        [RentaRo_Property(Title = "Pertes 40°C d'écart de la machine durant les phases arrêt", Unit = "W", Min = "0", Max = "+infini")]
        public double Pertes_40deg
        {
            get;
            set;
        }
        #endregion

        #endregion

        #region Data Générateur

        /// <summary>
        /// Propriété
        /// </summary>
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                return E_Id_Fluide.Eau;
            }
        }

        /// <summary>
        /// Propriété
        /// </summary>
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            get
            {
                // Air-source systems (outdoor, extract or ambient air) take air as the upstream
                // fluid; every other non-zero type except ground source falls through to water.
                if ((this.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_exterieur_eau)
                   || (this.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_extrait_eau)
                   || (this.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_ambiant_eau))
                {
                    return RT_Id_Fl_Amont.Air;
                }
                else if (this.Sys_Thermo == 0)
                {
                    // A zero type means no system has been chosen yet, so the enum default is
                    // returned instead of guessing a fluid.
                    return default(RT_Id_Fl_Amont);
                }
                else if (this.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_sol_eau)
                {
                    return RT_Id_Fl_Amont.Sol;
                }
                else
                {
                    return RT_Id_Fl_Amont.Eau;
                }

            }
        }
        #endregion

        #region Propriétés Internes

        /// <summary>
        /// Utilisé dans le calcul de Theta_max_IGen
        /// </summary>
        public double Theta_max_av_IGen
        {
            get
            {
                // 100 °C is the ceiling used when no limit is declared; with a declared limit the
                // lower of the two wins, e.g. a limit of 65 gives 65 and a limit of 120 still
                // gives 100.
                double lTheta_max_av_ecs = 100.0;
                // When Lim_Theta_Ecs is zero, Theta_Max_Av_Ecs is ignored entirely, even if it
                // holds a value.
                if (this.Lim_Theta_Ecs != 0)
                {
                    lTheta_max_av_ecs = Math.Min(lTheta_max_av_ecs, Theta_Max_Av_Ecs);
                }
                return lTheta_max_av_ecs;
            }
        }
        #endregion

        #region Outils
        public double[] Val_Temp_Aval { get; set; }
        protected string ConvertDoubleArrayToString(double[] anArray)
        {
            var strBuilder = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
            {
                strBuilder.Append(anArray[i].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
            }
            // Drops the trailing space added after the last value. An empty array leaves a length
            // of zero here, and Remove then throws.
            strBuilder = strBuilder.Remove(strBuilder.Length - 1, 1);
            return strBuilder.ToString();
        }
        protected double[] ConvertStringToDoubleArray(string anArray)
        {
            // Empty entries are removed, so repeated spaces between values are tolerated.
            string[] strArray = anArray.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            double[] theArray = new double[strArray.Length];
            int i = 0;
            foreach (var item in strArray)
            {
                // A comma is turned into a point before parsing, so "1,5" and "1.5" both read as
                // 1.5 whatever the machine culture.
                theArray[i] = double.Parse(item.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                i++;
            }
            return theArray;
        }
        protected double[,] ConvertStringToDouble2DArray(string anArray)
        {
            // Rows are separated by ';' and values inside a row by spaces, e.g. "1 2;3 4" gives a
            // 2×2 matrix.
            var lines = anArray.Split(new[] { ';' });
            var lines_chars = new List<string[]>();
            foreach (var l in lines)
            {
                lines_chars.Add(l.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }
            // The column count is the longest row. Shorter rows keep zeros in their missing
            // trailing cells, e.g. "1 2 3;4" gives a second row of 4 0 0.
            var cols = lines_chars.Select(column => column.Count()).Max();
            // Every split piece becomes a row, including an empty one after a trailing ';', which
            // then stays all zeros.
            var theArray = new double[lines.Count(), cols];
            int i = 0;
            foreach (var chars in lines_chars)
            {
                int j = 0;
                foreach (var c in chars)
                {
                    theArray[i, j] = double.Parse(c.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }
            return theArray;
        }
        protected string ConvertDouble2DArrayToString(double[,] anArray)
        {
            if (anArray == null)
            {
                return null;
            }
            var strBuilder = new StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    strBuilder.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                strBuilder.Append(";");
            }
            // Removes the final " ;" pair. Inner rows keep their trailing " ;", which the reader
            // tolerates because empty entries are dropped. Example: [[1,2],[3,4]] gives "1 2 ;3
            // 4".
            if (strBuilder.Length < 2)
            {
                return string.Empty;
            }
            strBuilder = strBuilder.Remove(strBuilder.Length - 2, 2);
            return strBuilder.ToString();
        }
        protected float[,] ConvertStringToFloat2DArray(string anArray)
        {
            var lines = anArray.Split(new[] { ';' });
            var lines_chars = new List<string[]>();
            foreach (var l in lines)
            {
                lines_chars.Add(l.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }
            var cols = lines_chars.Select(column => column.Count()).Max();
            // Same layout rules as the double version: rows are split on ';', and short rows are
            // padded with zeros.
            var theArray = new float[lines.Count(), cols];
            int i = 0;
            foreach (var chars in lines_chars)
            {
                int j = 0;
                foreach (var c in chars)
                {
                    theArray[i, j] = float.Parse(c.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }
            return theArray;
        }
        protected string ConvertFloat2DArrayToString(float[,] anArray)
        {
            var strBuilder = new StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    strBuilder.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                strBuilder.Append(";");
            }
            // Same trimming as the double matrix writer: only the last separator and space are
            // removed, and an empty matrix throws here.
            strBuilder = strBuilder.Remove(strBuilder.Length - 2, 2);
            return strBuilder.ToString();
        }
        protected string ConvertIntArrayToString(int[] anArray)
        {
            var strBuilder = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
            {
                strBuilder.Append(anArray[i].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
            }
            strBuilder = strBuilder.Remove(strBuilder.Length - 1, 1);
            return strBuilder.ToString();
        }
        protected int[] ConvertStringToIntArray(string anArray)
        {
            string[] strArray = anArray.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            int[] theArray = new int[strArray.Length];
            int i = 0;
            foreach (var item in strArray)
            {
                // Unlike the floating-point readers, integers are parsed without swapping commas,
                // so a comma in the text makes the parse fail.
                theArray[i] = int.Parse(item.Trim(), System.Globalization.CultureInfo.InvariantCulture);
                i++;
            }
            return theArray;
        }
        protected int[,] ConvertStringToInt2DArray(string anArray)
        {
            var lines = anArray.Split(new[] { ';' });
            var lines_chars = new List<string[]>();
            foreach (var l in lines)
            {
                lines_chars.Add(l.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }
            var cols = lines_chars.Select(column => column.Length).Max();
            var theArray = new int[lines.Length, cols];
            int i = 0;
            foreach (var chars in lines_chars)
            {
                int j = 0;
                foreach (var c in chars)
                {
                    theArray[i, j] = int.Parse(c.Trim(), System.Globalization.CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }
            return theArray;
        }
        protected string ConvertInt2DArrayToString(int[,] anArray)
        {
            var strBuilder = new StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    strBuilder.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                strBuilder.Append(";");
            }
            // A zero-sized matrix leaves fewer than two characters to remove, and Remove then
            // throws.
            strBuilder = strBuilder.Remove(strBuilder.Length - 2, 2);
            return strBuilder.ToString();
        }
        #endregion

        #endregion Implementation
    }
}
