/*
 * Describes one upstream source that draws a mix of extracted and outside air, as a serializable
 * record linked by id to a mechanical ventilation. The fluid and source-kind overrides have
 * setters that discard any value, so they report only what their private fields hold. Only members
 * marked as data members take part in the data contract, and the many plain properties below it
 * keep their defaults unless code assigns them.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.Xml.XPath;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Data contract serialization is opt-in, so any property without DataMember is neither written
    /// nor read by it.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec))]
    [XmlRoot("T5_Ixbetec_Source_Amont_Melange_AirExtraitExterieur")]
    public class RT_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec : RT_Data_Source_Amont, IData_Source_Amont_Extension
    {
        [DataMember]
        public override int Index { get; set; }

        [RentaRo_Property(Title = "Nom de l'objet")]
        [DataMember]
        public override string Name { get; set; }

        /// <summary>
        /// This property has no DataMember, so the linked ventilation id is not part of the data
        /// contract.
        /// </summary>
        [RentaRo_Link(Title = "Ventilation mécanique où est localisée le simple flux", Link = "projet/batiment/zone/ventilation_mecanique")]
        public override int Id_SF_Extraction { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissances des ventilateurs dans le cas de machines sur air gainées", Unit = "W", Value = "0", Min = "0")]
        public override double Pvent_Gaine { get; set; }

        /// <summary>
        /// The empty setter drops any assignment, so the getter returns the private field, which is
        /// initialised to Air below.
        /// </summary>
        public override RT_Type_Fluide Id_Fl_Amont { get { return _id_Fl_Amont; } set { } }

        public override RT_Source_Amont_Eau Source_Amont_Eau { get { return _source_Amont_Eau; } set { } }

        /// <summary>
        /// This follows the same pattern, and its initialised value is Air_Extrait.
        /// </summary>
        public override RT_Types_Source_Amont_Air Source_Amont_Air { get { return _source_Amont_Air; } set { } }

        /// <summary>
        /// None of these properties has a DataMember, so the data contract skips them and each
        /// holds its type's default until it is assigned.
        /// </summary>
        public int Id_Et { get; set; }
        public double Tair_Lim { get; set; }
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
        public int Idmois_Mini { get; set; }
        public double Theta_Min_Source { get; set; }
        public double Theta_Max_Source { get; set; }
        public double Theta_Max_Rech_BE { get; set; }
        public double Theta_Min_Fr_BE { get; set; }
        public double Theta_Min_Boucle { get; set; }
        public double Theta_Max_Boucle { get; set; }
        public double Rb { get; set; }
        public double L { get; set; }
        public double Qv_nappe_nom { get; set; }
        public double Qv_inter_nom { get; set; }
        public double Qv_nom_tour { get; set; }
        public double Rho_inter { get; set; }
        public double UA { get; set; }
        public double Cpe_inter { get; set; }
        public int Idmois_Mini_sol { get; set; }
        public double Theta_min_sol { get; set; }
        public double Theta_max_sol { get; set; }

        /// <summary>
        /// These fields back the three fixed overrides, and nothing in this class writes them after
        /// initialisation.
        /// </summary>
        private RT_Type_Fluide _id_Fl_Amont = RT_Type_Fluide.Air;
        private RT_Source_Amont_Eau _source_Amont_Eau = RT_Source_Amont_Eau.Autre;
        private RT_Types_Source_Amont_Air _source_Amont_Air = RT_Types_Source_Amont_Air.Air_Extrait;

        ~RT_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec()
        {
        }
    }
}
