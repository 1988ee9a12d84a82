/*
 * Describes one upstream source for generators that draws on a mix of extracted air and outside
 * air, as a data object that plugs into the source collection as an extension. Its input fields
 * are plain auto-properties that hold whatever the reader or caller sets, with no checks of their
 * own. The fluid and the source kind are not input: three read-only overrides return fixed enum
 * values, so code that branches on the kind of source sees this object the same way whatever its
 * fields hold.
 */
using RentaRo;
using RE2020.Extensions;
using System;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Export registers the class with MEF under IData_Source_Amont_Extension, and XmlRoot sets the
    /// element name that XmlSerializer writes for it. When RT_Data_Source_Amont_Collection reads
    /// XML, it turns any element name other than Source_Amont into a type through the extensions
    /// manager, so this name is what ties a saved element back to this class.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [Export(typeof(IData_Source_Amont_Extension))]
    [ProgId("RE2020.Entree.Gen.RT_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec")]
    [XmlRoot("T5_Ixbetec_Source_Amont_Melange_AirExtraitExterieur")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec))]
    public class RT_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec : RT_Data_Source_Amont, IData_Source_Amont_Extension
    {
        #region Propriétés RT_Data_Base

        /// <summary>
        /// Index de l'élément enregistré dans la collection
        /// </summary>
        [DataMember]
        public override int Index { get; set; }

        /// <summary>
        /// Nom de l'objet
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet")]
        [DataMember]
        public override string Name { get; set; }

        #endregion Propriétés RT_Data_Base

        #region Propriétés RT_Data_Source_Amont

        /// <summary>
        ///Réseau sur air où est prélevée la source
        /// </summary>
        [RentaRo_Link(Title = "Ventilation mécanique où est localisée le simple flux", Link = "projet/batiment/zone/ventilation_mecanique")]
        public override int Id_SF_Extraction { get; set; }

        /// <summary>
        /// Puissance des ventilateurs dans le cas de machines sur air gainées
        /// </summary>
        /// <unit>W</unit>
        /// <min>0</min>
        /// <default>0</default>
        [DataMember]
        [RentaRo_Property(Title = "Puissances des ventilateurs dans le cas de machines sur air gainées", Unit = "W", Value = "0", Min = "0")]
        public override double Pvent_Gaine { get; set; }

        #endregion Propriétés RT_Data_Source_Amont

        #region Propriétés RT_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec
        /// <summary>
        /// Identifiant de l'espace tampon associé
        /// </summary>
        public Int32 Id_Et { get; set; }
        /// <summary>
        /// None of the properties from here to the end of the region carry DataMember, so
        /// DataContractSerializer leaves them out. XmlSerializer, which the source collection uses,
        /// reads and writes every public read/write property, these included.
        /// </summary>
        public Double Tair_Lim { get; set; }
        public RT_Gestion_Captage Idgestion_Captage { get; set; }
        public RT_Gestion_Pompe_Captage Idgestion_Pompe_Captage { get; set; }
        public RT_Echangeur Type_Echangeur { get; set; }
        public RT_Type_Generateur_Fr Type_Generateur_Fr { get; set; }
        public double Delta_Theta_Evap_Ch { get; set; }
        public double Delta_Theta_Cond_Fr { get; set; }
        public double Ppompes_Tour { get; set; }
        public double Pvent_Tour { get; set; }
        public double Delta_Theta_Tour { get; set; }
        public double Theta_Es_Tour_Consigne { get; set; }
        public double Ppompes_Cap { get; set; }
        public double Ppompes_Nappe { get; set; }
        public double Ppompes_Inter { get; set; }
        public double Ppompes_Boucle_Eau { get; set; }
        public Int32 Idmois_Mini { get; set; }
        public Double Theta_Min_Source { get; set; }
        public Double Theta_Max_Source { get; set; }
        public Double Theta_Max_Rech_BE { get; set; }
        public Double Theta_Min_Fr_BE { get; set; }
        public Double Theta_Min_Boucle { get; set; }
        public Double Theta_Max_Boucle { get; set; }
        public Double Rb { get; set; }
        public Double L { get; set; }
        public Double Qv_nappe_nom { get; set; }
        public Double Qv_inter_nom { get; set; }
        public Double Qv_nom_tour { get; set; }
        public Double Rho_inter { get; set; }
        public Double UA { get; set; }
        public Double Cpe_inter { get; set; }
        public Int32 Idmois_Mini_sol { get; set; }
        public Double Theta_min_sol { get; set; }
        public Double Theta_max_sol { get; set; }
        #endregion

        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec() { }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec() { }

        /// <summary>
        /// This property has only a getter, so no input can change it, and XmlSerializer does not
        /// write get-only properties, so it never appears in saved XML.
        /// </summary>
        public override RT_Type_Fluide Id_Fl_Amont
        {
            get
            {
                return RT_Type_Fluide.Air;
            }
        }

        /// <summary>
        /// Returns this fixed water-source value whatever the object's fields hold.
        /// </summary>
        public override RT_Source_Amont_Eau Source_Amont_Eau
        {
            get
            {
                return RT_Source_Amont_Eau.Nappe_Eau_Glycolee;
            }
        }

        /// <summary>
        /// Fixed to the mixed extracted-air and outside-air kind that this class represents.
        /// </summary>
        public override RT_Types_Source_Amont_Air Source_Amont_Air
        {
            get
            {
                return RT_Types_Source_Amont_Air.Air_Extrait_Air_Exterieur;
            }
        }
    }
}
