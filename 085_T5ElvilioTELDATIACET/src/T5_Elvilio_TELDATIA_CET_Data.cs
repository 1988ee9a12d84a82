/*
 * Describes one generator component that the host discovers through MEF and loads or saves with
 * XmlSerializer: an air-sourced machine that heats water for domestic hot water (ECS). The
 * interface members return fixed values and are kept out of the XML. The serialized properties
 * wrap private fields and carry RentaRo_Property metadata (title, unit, default text, allowed
 * range) that the host can read for each parameter.
 */
using System;
using System.Xml.Serialization;
using System.ComponentModel.Composition;
using RentaRo;
using RT2012.Extensions;


namespace T5_Elvilio_TELDATIA_CET
{
    /// <summary>
    /// The XML root element takes this name, and Export registers the class with MEF under the
    /// interface type, so the host finds it through IData_Source_Ballon_Base_Extension and not
    /// through the concrete class.
    /// </summary>
    [XmlRootAttribute("T5_Elvilio_TELDATIA_CET")]
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    public class T5_Elvilio_TELDATIA_CET_Data : IData_Source_Ballon_Base_Extension
    {
        #region déclaration des variables


        #endregion

/* ===================================================================================================================
 * Constructeur
 * =================================================================================================================== */
        #region Constructeur

        public T5_Elvilio_TELDATIA_CET_Data()
        {
            
        }

        ~T5_Elvilio_TELDATIA_CET_Data()
         {
             
        }

        #endregion Constructeur

        #region IData_Source_Ballon_Base_Extension
        /// <summary>
        /// XmlIgnore keeps these interface values out of the XML entirely, so they are neither
        /// written nor read back; the downstream fluid reads as water whatever is assigned.
        /// </summary>
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get { return E_Id_Fluide.Eau; }
            private set { _Id_Fl_Aval = value; }
        }
        private E_Id_Fluide _Id_Fl_Aval;
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Reported operating mode is always ECS, so the host sees this component only as a
            // hot-water generator.
            get { return RT_Types_Fonctionnements_Generateur.ECS; }
            private set { _Id_Fou_Gen = value; }
        }
        private RT_Types_Fonctionnements_Generateur _Id_Fou_Gen;
        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            // This fixed 100 is what the interface reports; it does not follow Theta_Max_Av_Ecs
            // below, even though that property's default text is also 100.
            get { return 100; }
            private set { _Theta_max_av_IGen = value; }
        }
        private double _Theta_max_av_IGen;
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            // Upstream source always reads as air.
            get { return RT_Id_Fl_Amont.Air; }
            private set { _Id_Fl_Amont = value; }
        }

        private RT_Id_Fl_Amont _Id_Fl_Amont;
        [XmlIgnore]
        public int Rdim
        {
            // The setter is public but the getter always returns 1, so assigning any value leaves
            // the reading unchanged.
            get { return 1; }
            set { _Rdim = value; }
        }

        private int _Rdim;

        [XmlIgnore]
        public int Id_Source_Amont
        {
            // Always reports upstream source index 0.
            get { return 0; }
            private set { _Id_Source_Amont = value; }
        }

        private int _Id_Source_Amont;

        #endregion


        #region Variables nécessaires à XmlSerializer

       
        // Index
        private int _Index;
        /// <summary>
        /// Properties without XmlIgnore are serialized as elements under the root; the Title text
        /// is the label attached to each one.
        /// </summary>
        [RentaRo_Property(Title = "Identifiant unique d'un composant")]
        public int Index { get => _Index; set => _Index = value; }

        // Name
        private string _Name;
        [RentaRo_Property(Title = "Nom du composant")]
        public string Name { get => _Name; set => _Name = value; }

        // Idpriorite_Ch
        private int _Idpriorite_Ch;
        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        public int Idpriorite_Ch { get => _Idpriorite_Ch; set => _Idpriorite_Ch = value; }

        // Idpriorite_Ecs
        private int _Idpriorite_Ecs;
        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        public int Idpriorite_Ecs { get => _Idpriorite_Ecs; set => _Idpriorite_Ecs = value; }

        // theta_max_source
        private double _theta_max_source;
        /// <summary>
        /// Value, Min and Max are strings in metadata only: default 25, range 20 to 35 °C. Nothing
        /// in this class applies them, so a new instance holds 0 until the host or XML sets it.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale annuelle de la source amont", Unit = "°C", Value = "25", Min = "20", Max = "35")]
        public double theta_max_source { get => _theta_max_source; set => _theta_max_source = value; }

        // Gest_2nd_Ch
        private E_Gest_2nd_Ch _Gest_2nd_Ch = E_Gest_2nd_Ch.Modulations_En_Fonction_Temperature_Exterieure;
        /// <summary>
        /// The field initializer already sets mode 3, matching the metadata default Value "3".
        /// </summary>
        [RentaRo_Property(Title = "Mode de régulation de la température du réseau de chauffage du groupe", Unit = "-", Value = "3", Min = "1", Max = "3")]
        public E_Gest_2nd_Ch Gest_2nd_Ch { get => _Gest_2nd_Ch; set => _Gest_2nd_Ch = value; }

        /// <summary>
        /// XmlEnumAttribute makes the XML carry the digits, not the member names; mode 3 is stored
        /// as &lt;Gest_2nd_Ch&gt;3&lt;/Gest_2nd_Ch&gt; and read back from that digit.
        /// </summary>
        public enum E_Gest_2nd_Ch
        {
            [RentaRo_Enum("Temperature Depart Constante")]
            [XmlEnumAttribute("1")]
            Temperature_Depart_Constante = 1,
            [RentaRo_Enum("Temperature Retour Constante")]
            [XmlEnumAttribute("2")]
            Temperature_Retour_Constante = 2,
            [RentaRo_Enum("Modulations En Fonction Temperature Exterieure")]
            [XmlEnumAttribute("3")]
            Modulations_En_Fonction_Temperature_Exterieure = 3
        }

        // Statut_Val_Pivot_Ecs
        private E_Valeur_Certifiee_Justifiee_Declaree_Defaut _Statut_Val_Pivot_Ecs;
        /// <summary>
        /// The title itself documents the codes: 0 certified, 1 justified, 2 declared, 3 default,
        /// with default Value 3.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 0: valeur certifiée, 1: valeur justifiée, 2: valeur déclarée, 3: valeur par défaut", Unit = "-", Value = "3", Min = "0", Max = "3")]
        public E_Valeur_Certifiee_Justifiee_Declaree_Defaut Statut_Val_Pivot_Ecs { get => _Statut_Val_Pivot_Ecs; set => _Statut_Val_Pivot_Ecs = value; }       

        // Val_Cop_Ecs
        private double _Val_Cop_Ecs;
        /// <summary>
        /// A Max of "+infini" marks the range as open at the top; only the lower bound 0.01 is
        /// given.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot de la performance (COP) en ECS", Unit = "-", Value = "1", Min = "0.01", Max = "+infini")]
        public double Val_Cop_Ecs { get => _Val_Cop_Ecs; set => _Val_Cop_Ecs = value; }     

        // Val_Pabs_Ecs
        private double _Val_Pabs_Ecs;
        [RentaRo_Property(Title = "Valeur pivot de la puissance absorbée des machines en ECS", Unit = "kW", Value = "1", Min = "0.01", Max = "+infini")]
        public double Val_Pabs_Ecs { get => _Val_Pabs_Ecs; set => _Val_Pabs_Ecs = value; }


        // Fonctionnement_Compresseur
        private E_Fonctionnement_Compresseur _Fonctionnement_Compresseur;
        /// <summary>
        /// Compressor operating type is coded 0 to 2, default 0.
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Unit = "-", Value = "0", Min = "0", Max = "2")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get => _Fonctionnement_Compresseur; set => _Fonctionnement_Compresseur = value; }       

        // Statut_Fonctionnement_Continu
        private E_Valeur_Certifie_Justifiee_Defaut _Statut_Fonctionnement_Continu;
        /// <summary>
        /// This status uses a three-level scale (0 to 2), unlike the four-level pivot status above;
        /// default 2.
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Unit = "-", Value = "2", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get => _Statut_Fonctionnement_Continu; set => _Statut_Fonctionnement_Continu = value; }

        // LRcontmin
        private double _LRcontmin;
        /// <summary>
        /// A load ratio expressed as a fraction between 0 and 1, defaulting to 1.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Unit = "-", Value = "1", Min = "0", Max = "1")]
        public double LRcontmin { get => _LRcontmin; set => _LRcontmin = value; }    

        // CCP_LRcontmin
        private double _CCP_LRcontmin;
        /// <summary>
        /// The performance correction applied at the LRcontmin load ratio, kept strictly positive
        /// with a minimum of 0.01.
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Unit = "-", Value = "1", Min = "0.01", Max = "+infini")]
        public double CCP_LRcontmin { get => _CCP_LRcontmin; set => _CCP_LRcontmin = value; }   

        // Statut_Taux
        private E_Valeur_Certifie_Justifiee_Defaut _Statut_Taux;
        [RentaRo_Property(Title = "Statut du Taux", Unit = "-", Value = "2", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get => _Statut_Taux; set => _Statut_Taux = value; }             

        // Taux
        private double _Taux;
        /// <summary>
        /// Fraction from 0 to 1 of total electrical power taken by auxiliaries; for example, 0.1
        /// means 10 percent, and the default 0 means none.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public double Taux { get => _Taux; set => _Taux = value; }

        // Lim_Theta_Ecs
        private E_Lim_T _Lim_Theta_Ecs;
        /// <summary>
        /// RentaRo_Group puts this property under the heading of operating temperature limits; the
        /// shutdown code runs 0 to 2, default 0.
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Unit = "-", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Group("Températures limites de fonctionnement")]
        public E_Lim_T Lim_Theta_Ecs { get => _Lim_Theta_Ecs; set => _Lim_Theta_Ecs = value; }

        // Theta_Max_Av_Ecs
        private double _Theta_Max_Av_Ecs;
        /// <summary>
        /// Downstream ECS cutoff temperature, default 100 °C, with no upper bound.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "100", Min = "0", Max = "+infini")]
        public double Theta_Max_Av_Ecs { get => _Theta_Max_Av_Ecs; set => _Theta_Max_Av_Ecs = value; }

        // Theta_Min_Am_Ecs
        private double _Theta_Min_Am_Ecs;
        /// <summary>
        /// Both bounds are written as infinite, so any upstream temperature is accepted; the
        /// default is 0 °C.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "-infini", Max = "+infini")]
        public double Theta_Min_Am_Ecs { get => _Theta_Min_Am_Ecs; set => _Theta_Min_Am_Ecs = value; }

        #endregion Variables nécessaires à XmlSerializer
    }
}
