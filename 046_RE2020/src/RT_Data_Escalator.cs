/*
 * Describes the input data for one escalator: the number of floors it serves and the indexes of
 * the zones it serves, its nominal speed, its power in each operating state, its rise height and
 * its slope. Each property carries a RentaRo_Property attribute giving its title, unit and bounds.
 * The zone-index array is excluded from XmlSerializer and written through a string companion
 * property that converts it through Outils_Data. DataContract serialization uses the array
 * directly.
 */
using System;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Classe des données d'entrée du modèle escalator
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Escalator))]
    public class RT_Data_Escalator : RT_Data_Objet_Base
    {
        #region constructeurs
        /// <summary>
        /// Sets nothing, so C stays null until it is assigned or deserialized.
        /// </summary>
        public RT_Data_Escalator() : base()
        {
        }

        ~RT_Data_Escalator()
        {
            // The finalizer replaces C with an empty array.
            this.C = new System.Int32[0];
        }

        #endregion

        /// <summary>
        /// Floors served, not counting the lowest level: per the title, an R+4 building gives 4.
        /// </summary>
        [RentaRo_Property(Title = "Nombre d'étages desservis par l’escalator(ne pas compter le point bas, ex : si R+4 étages, Netage = 4)", Unit = "-", Value = "0", Min = "2", Max = "+infini")]
        [DataMember]
        public Int32 Netage { get; set; }

        /// <summary>
        /// Indexes of the zones served. XmlIgnore keeps the array out of XmlSerializer output;
        /// C_DTO below carries it as text under the element name "C".
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Indexes des zone du batiment desservis par l’escalator", Unit = "-", Value = "",Min = "1" )]
        [RentaRo_Matrix(IsColored=true)]
        [DataMember]
        public Int32[] C { get; set; }

        /// <summary>
        /// Getter turns C into a string and setter parses the string back into a new int array
        /// through Outils_Data.
        /// </summary>
        [XmlElement("C")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String C_DTO
        {
            get 
            { 
                Outils_Data Outils = new Outils_Data();
                return Outils.ConvertIntArrayToString(this.C);
            }
            set 
            {
                Outils_Data Outils = new Outils_Data();
                this.C = Outils.ConvertStringToIntArray(value); 
            }

        }


	    #region Caractéristiques techniques
        /// <summary>
        /// Nominal speed in m/s, declared in the range 0 to 2.5.
        /// </summary>
        [RentaRo_Group("Caractéristiques techniques")]
        [RentaRo_Property(Title = "Vitesse nominale", Unit = "m/s", Value = "0", Min = "0", Max = "2.5")]
        [DataMember]
        public Double Vnom { get; set; }

        /// <summary>
        /// Yes/no: whether a low-speed mode exists; Pslowspeed describes the power in that mode.
        /// </summary>
        [RentaRo_Property(Title = "Présence de régulation à basse vitesse?")]
        [DataMember]
        public RT_Oui_Non Slowspeed { get; set; }

        [RentaRo_Property(Title = "Le scénario de mise en veille est connue ")]
        [DataMember]
        public RT_Oui_Non ScVeille { get; set; }

        /// <summary>
        /// The standby and autostart powers, per their titles, apply to states possible while the
        /// building is closed.
        /// </summary>
        [RentaRo_Property(Title = "Puissance en mode arrêt complet (Cet état est un état possible pendant les heures de fermeture)", Unit = "W", Min = "0")]
        [DataMember]
        public Double Pstandby { get; set; }

        [RentaRo_Property(Title = "Puissance en mode arrêt sans passager (Cet état est un état possible durant les heures de fermeture)", Unit = "W", Min = "0")]
        [DataMember]
        public Double Pautostart { get; set; }

        [RentaRo_Property(Title = "Puissance en mode à vitesse réduite (Cet état est un état possible pendant les heures d’ouverture.)", Unit = "W", Min = "0")]
        [DataMember]
        public Double Pslowspeed { get; set; }

        /// <summary>
        /// Up and down no-load powers are held separately, matching the split heights H_m and H_d.
        /// </summary>
        [RentaRo_Property(Title = "Puissance à vitesse nominale à vide c’est-à-dire sans aucune charge utile en montée (Cet état est un état par défaut pendant les heures d’ouverture du bâtiment si la machine ne présente pas de fonctionnalité basse vitesse)", Unit = "W", Min = "0")]
        [DataMember]
        public Double Pnoload_m { get; set; }

        [RentaRo_Property(Title = "Puissance à vitesse nominale à vide c’est-à-dire sans aucune charge utile en descente (Cet état est un état par défaut pendant les heures d’ouverture du bâtiment si la machine ne présente pas de fonctionnalité basse vitesse)", Unit = "W", Min = "0")]
        [DataMember]
        public Double Pnoload_d { get; set; }

        /// <summary>
        /// Unlike the per-machine powers above, these two are the combined off-state power of every
        /// escalator going up or going down.
        /// </summary>
        [RentaRo_Property(Title = "les puissances cumulées à l’arrêt de tous les escalators assurant la montée pendant les périodes de fermeture au public du bâtiment ", Unit = "W", Min = "0")]
        [DataMember]
        public Double Poff_m { get; set; }

        [RentaRo_Property(Title = "les puissances cumulées à l’arrêt de tous les escalators assurant la descente pendant les périodes de fermeture au public du bâtiment ", Unit = "W", Min = "0")]
        [DataMember]
        public Double Poff_d { get; set; }

        [RentaRo_Property(Title = "Hauteur de déplacement pour les machines assurant la montée", Unit = "m", Min = "0")]
        [DataMember]
        public Double H_m { get; set; }

        [RentaRo_Property(Title = "Hauteur de déplacement pour les machines assurant la descente", Unit = "m", Min = "0")]
        [DataMember]
        public Double H_d { get; set; }

        /// <summary>
        /// Slope of the machine from the horizontal, in degrees, declared in the range 0 to 90.
        /// </summary>
        [RentaRo_Property(Title = "Pente par rapport à l’horizontale de la machine", Unit = "°", Min = "0", Max = "90")]
        [DataMember]
        public Double Theta { 
            get;
            set;
        }
        #endregion
    } // class
} //namespace
