using RE2020.Sortie.RT_Data_Sortie_Periodique;
using RE2020.Typologie;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace RE2020.Sortie.RT_Data_Sortie_B
{
    /// <summary>
    /// Zone results. COM clients create this class under the ProgId given here, so changing that
    /// string breaks existing clients.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sorties.RT_Data_Sortie_B.RT_Data_Sortie_Zone_B")]
    public class RT_Data_Sortie_Zone_B : RT_Data_Sortie_Base
    {
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ch_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Fr_mois;

        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ecl_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_ECS_mois;

        RT_Data_Sortie_Mensuelle_Collection m_O_Bbio_pts_mois;

        public double O_SREF { get; set; }
        public double O_SHAB { get; set; }
        public double O_SU { get; set; }
        /// <summary>
        /// Internal, so XmlSerializer skips it and COM clients never see it. The typology never
        /// reaches the output file.
        /// </summary>
        internal Typologie_Base Typologie { get; set; }

        public RE2020.Extensions.RT_Usage Usage { get; set; }

        /// <summary>
        /// Groups nest under the zone, which makes the XML a building &gt; zone &gt; group tree.
        /// </summary>
        List<RT_Data_Sortie_Groupe_B> m_Data_Sortie_Groupe_B_Collection;

        /// <summary>
        /// Collections start empty so that aggregation code can add to them directly.
        /// </summary>
        public RT_Data_Sortie_Zone_B()
        {
            m_O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_B_Ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();

            m_O_B_ECS_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_Bbio_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_Data_Sortie_Groupe_B_Collection = new List<RT_Data_Sortie_Groupe_B>();
        }

        public double O_Bbio_Max { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois
        {
            get { return m_O_B_Ch_mois; }
            set { m_O_B_Ch_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois
        {
            get { return m_O_B_Fr_mois; }
            set { m_O_B_Fr_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_mois
        {
            get
            {
                return m_O_B_Ecl_mois;
            }
            set { m_O_B_Ecl_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_ECS_mois
        {
            get { return m_O_B_ECS_mois; }
            set { m_O_B_ECS_mois = value; }
        }

        public double O_B_Ch_annuel { get; set; }
        public double O_B_Fr_annuel { get; set; }

        public double O_B_Ecl_annuel { get; set; }
        public double O_B_ECS_annuel { get; set; }


        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Bbio_pts_mois
        {
            get { return m_O_Bbio_pts_mois; }
            set { m_O_Bbio_pts_mois = value; }
        }

        public double O_Bbio_pts_annuel { get; set; }

        public double Q4Pa_SPAROI { get; set; }
        public double Q4Pa_SREF { get; set; }

        /// <summary>
        /// Surface des parois verticales opaques de la zone
        /// </summary>
        public double A_opv { get; set; }

        /// <summary>
        /// Surface des parois horizontales hautes de la zone
        /// </summary>
        public double A_ophh { get; set; }

        /// <summary>
        /// Surface des parois horizontales basses de la zone
        /// </summary>
        public double A_ophb { get; set; }

        /// <summary>
        /// Surface de baie totale
        /// </summary>
        public double A_baies { get; set; }

        /// <summary>
        /// Part des baies exposées au sud ( Gamma>115° )
        /// </summary>
        public double Part_baies_sud { get; set; }

        /// <summary>
        /// Part des baies exposées au nord (Gamma<=-115 ou Gamma>170 )
        /// </summary>
        public double Part_baies_nord { get; set; }

        /// <summary>
        /// Part des baies exposées à l'ouest (Gamma>-170 et Gamma<=-40)
        /// </summary>
        public double Part_baies_ouest { get; set; }

        /// <summary>
        /// Part des baies exposées à l'est (Gamma>-40 et Gamma<=60)
        /// </summary>
        public double Part_baies_est { get; set; }

        /// <summary>
        /// Part des baies horizontales
        /// </summary>
        public double Part_baies_horiz { get; set; }

        /// <summary>
        /// Surface totale des parois de la zone = A_opv + A_ophh + A_ophb + A_baies (en m²)
        /// </summary>
        public double A_T { get; set; }

        /// <summary>
        /// Surface totale des parois de déperdition thermique de la zone = A_opv + A_ophh + A_ophb + A_baies_Dep_Ther (en m²)
        /// </summary>
        public double A_T_perm { get; set; }

        /// <summary>
        /// Linéaire de Ponts Thermiques de la zone
        /// </summary>
        public double L_PT { get; set; }

        /// <summary>
        /// A_T and A_T_perm are stored, not computed: the setter keeps whatever the caller summed.
        /// For example, 120 + 50 + 50 + 30 gives A_T = 250 m². The _Surf values are written as
        /// separate elements, and nothing here ties them to the plain ones.
        /// </summary>
        public double A_opv_Surf { get; set; }
        public double A_ophh_Surf { get; set; }

        public double A_ophb_Surf { get; set; }

        public double A_baies_Surf { get; set; }

        /// <summary>
        /// Heat-loss coefficients are plain stored values and are never recalculated from the
        /// surfaces above.
        /// </summary>
        public double Hg_es_hiver { get; set; }

        public double H_Th_op { get; set; }
        public double H_Th_opv { get; set; }
        public double H_Th_ophh { get; set; }
        public double H_Th_ophb { get; set; }
        public double H_Th_PT { get; set; }
        public double H_Vent_Hiver { get; set; }
        public double H_V_Def_Hiver { get; set; }
        public double A_T_Surf { get; set; }
        public double A_T_perm_Surf { get; set; }
        public double L_PT_Surf { get; set; }

        /// <summary>
        /// The XML name is fixed to Sortie_Groupe_B_Collection, independent of the property name.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Groupe_B", Type = typeof(RT_Data_Sortie_Groupe_B))]
        [XmlArray("Sortie_Groupe_B_Collection")]
        public List<RT_Data_Sortie_Groupe_B> Data_Sortie_Groupe_B_Collection
        {
            get { return m_Data_Sortie_Groupe_B_Collection; }
            set { m_Data_Sortie_Groupe_B_Collection = value; }
        }
    }
}
