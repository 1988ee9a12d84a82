/*
 * Holds one building's sensitivity outputs as a flat set of double properties plus a list of zone
 * outputs, laid out for XmlSerializer by the System.Xml.Serialization attributes. Every scalar
 * field starts at double.NaN, so a value no calculation has set can be told apart from a real
 * zero, and XmlSerializer writes such a value as the text NaN. Most quantities come in pairs
 * ending in _Bbio and _Cep, and some have only _Cep. The scenario and solar-gain groups split a
 * quantity into parts with their own suffixes. The constructor creates the zone list, and each
 * zone owns its own list of group outputs.
 */
using System;
using System.Xml.Serialization;
using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// XmlSerializer writes and reads the public read/write properties, each as an element named
    /// after the property. A private field with no property is left out of the XML.
    /// </summary>
    public class RT_Data_Sortie_Sensibilite_Batiment : RT_Data_Sortie_Base
    {
        /// <summary>
        /// Because NaN is the default, comparisons are false, even NaN == NaN, so a reader must use
        /// double.IsNaN to know whether a value was filled.
        /// </summary>
        private double m_Permea_MI_Bbio = double.NaN;
        /// <summary>
        /// The setter does no checking: any double, whether negative, infinite or NaN again, is
        /// stored as given. The same holds for every property in this class.
        /// </summary>
        public double Permea_MI_Bbio
        {
            get { return m_Permea_MI_Bbio; }
            set { m_Permea_MI_Bbio = value; }
        }

        /// <summary>
        /// Cep partner of Permea_MI_Bbio. The pair is set and read independently, and nothing links
        /// one value to the other.
        /// </summary>
        private double m_Permea_MI_Cep = double.NaN;
        public double Permea_MI_Cep
        {
            get { return m_Permea_MI_Cep; }
            set { m_Permea_MI_Cep = value; }
        }

        /// <summary>
        /// Same Bbio and Cep pairing as the MI pair above; only the middle part of the name
        /// changes.
        /// </summary>
        private double m_Permea_LC_Bbio = double.NaN;
        public double Permea_LC_Bbio
        {
            get { return m_Permea_LC_Bbio; }
            set { m_Permea_LC_Bbio = value; }
        }

        /// <summary>
        /// Cep partner of Permea_LC_Bbio.
        /// </summary>
        private double m_Permea_LC_Cep = double.NaN;
        public double Permea_LC_Cep
        {
            get { return m_Permea_LC_Cep; }
            set { m_Permea_LC_Cep = value; }
        }

        /// <summary>
        /// A third pairing of the same kind, Tertiaire, with Bbio here and Cep just below.
        /// </summary>
        private double m_Permea_Tertiaire_Bbio = double.NaN;
        public double Permea_Tertiaire_Bbio
        {
            get { return m_Permea_Tertiaire_Bbio; }
            set { m_Permea_Tertiaire_Bbio = value; }
        }

        private double m_Permea_Tertiaire_Cep = double.NaN;
        public double Permea_Tertiaire_Cep
        {
            get { return m_Permea_Tertiaire_Cep; }
            set { m_Permea_Tertiaire_Cep = value; }
        }

        /// <summary>
        /// Apport_Sw group: Sp and Ap crossed with Aug and Dim, each with a Bbio and a Cep value,
        /// makes eight properties.
        /// </summary>
        private double m_Apport_Sw_Sp_Aug_Bbio = double.NaN;
        public double Apport_Sw_Sp_Aug_Bbio
        {
            get { return m_Apport_Sw_Sp_Aug_Bbio; }
            set { m_Apport_Sw_Sp_Aug_Bbio = value; }
        }

        private double m_Apport_Sw_Sp_Aug_Cep = double.NaN;
        public double Apport_Sw_Sp_Aug_Cep
        {
            get { return m_Apport_Sw_Sp_Aug_Cep; }
            set { m_Apport_Sw_Sp_Aug_Cep = value; }
        }

        /// <summary>
        /// Dim counterparts of the two Sp_Aug properties above.
        /// </summary>
        private double m_Apport_Sw_Sp_Dim_Bbio = double.NaN;
        public double Apport_Sw_Sp_Dim_Bbio
        {
            get { return m_Apport_Sw_Sp_Dim_Bbio; }
            set { m_Apport_Sw_Sp_Dim_Bbio = value; }
        }

        private double m_Apport_Sw_Sp_Dim_Cep = double.NaN;
        public double Apport_Sw_Sp_Dim_Cep
        {
            get { return m_Apport_Sw_Sp_Dim_Cep; }
            set { m_Apport_Sw_Sp_Dim_Cep = value; }
        }

        /// <summary>
        /// The Ap half of the group repeats the Sp half name for name.
        /// </summary>
        private double m_Apport_Sw_Ap_Aug_Bbio = double.NaN;
        public double Apport_Sw_Ap_Aug_Bbio
        {
            get { return m_Apport_Sw_Ap_Aug_Bbio; }
            set { m_Apport_Sw_Ap_Aug_Bbio = value; }
        }

        private double m_Apport_Sw_Ap_Aug_Cep = double.NaN;
        public double Apport_Sw_Ap_Aug_Cep
        {
            get { return m_Apport_Sw_Ap_Aug_Cep; }
            set { m_Apport_Sw_Ap_Aug_Cep = value; }
        }

        /// <summary>
        /// Dim counterparts of the two Ap_Aug properties above.
        /// </summary>
        private double m_Apport_Sw_Ap_Dim_Bbio = double.NaN;
        public double Apport_Sw_Ap_Dim_Bbio
        {
            get { return m_Apport_Sw_Ap_Dim_Bbio; }
            set { m_Apport_Sw_Ap_Dim_Bbio = value; }
        }

        private double m_Apport_Sw_Ap_Dim_Cep = double.NaN;
        public double Apport_Sw_Ap_Dim_Cep
        {
            get { return m_Apport_Sw_Ap_Dim_Cep; }
            set { m_Apport_Sw_Ap_Dim_Cep = value; }
        }

        /// <summary>
        /// Facteur_Tt_Lum pair, Bbio here and Cep below.
        /// </summary>
        private double m_Facteur_Tt_Lum_Bbio = double.NaN;
        public double Facteur_Tt_Lum_Bbio
        {
            get { return m_Facteur_Tt_Lum_Bbio; }
            set { m_Facteur_Tt_Lum_Bbio = value; }
        }

        private double m_Facteur_Tt_Lum_Cep = double.NaN;
        public double Facteur_Tt_Lum_Cep
        {
            get { return m_Facteur_Tt_Lum_Cep; }
            set { m_Facteur_Tt_Lum_Cep = value; }
        }

        /// <summary>
        /// Valeurs_U pair; Valeur_Usp_Uap and Valeurs_Ponts_Th below follow the same Bbio and Cep
        /// pattern.
        /// </summary>
        private double m_Valeurs_U_Bbio = double.NaN;
        public double Valeurs_U_Bbio
        {
            get { return m_Valeurs_U_Bbio; }
            set { m_Valeurs_U_Bbio = value; }
        }

        private double m_Valeurs_U_Cep = double.NaN;
        public double Valeurs_U_Cep
        {
            get { return m_Valeurs_U_Cep; }
            set { m_Valeurs_U_Cep = value; }
        }

        /// <summary>
        /// The name uses the singular Valeur, unlike the Valeurs_ pairs around it, so XML element
        /// names must be matched exactly.
        /// </summary>
        private double m_Valeur_Usp_Uap_Bbio = double.NaN;
        public double Valeur_Usp_Uap_Bbio
        {
            get { return m_Valeur_Usp_Uap_Bbio; }
            set { m_Valeur_Usp_Uap_Bbio = value; }
        }

        private double m_Valeur_Usp_Uap_Cep = double.NaN;
        public double Valeur_Usp_Uap_Cep
        {
            get { return m_Valeur_Usp_Uap_Cep; }
            set { m_Valeur_Usp_Uap_Cep = value; }
        }

        /// <summary>
        /// Valeurs_Ponts_Th pair.
        /// </summary>
        private double m_Valeurs_Ponts_Th_Bbio = double.NaN;
        public double Valeurs_Ponts_Th_Bbio
        {
            get { return m_Valeurs_Ponts_Th_Bbio; }
            set { m_Valeurs_Ponts_Th_Bbio = value; }
        }

        private double m_Valeurs_Ponts_Th_Cep = double.NaN;
        public double Valeurs_Ponts_Th_Cep
        {
            get { return m_Valeurs_Ponts_Th_Cep; }
            set { m_Valeurs_Ponts_Th_Cep = value; }
        }

        /// <summary>
        /// Inertie_Tres_Legere and Inertie_Tres_Lourde are the last pairs with a Bbio member.
        /// </summary>
        private double m_Inertie_Tres_Legere_Bbio = double.NaN;
        public double Inertie_Tres_Legere_Bbio
        {
            get { return m_Inertie_Tres_Legere_Bbio; }
            set { m_Inertie_Tres_Legere_Bbio = value; }
        }

        private double m_Inertie_Tres_Legere_Cep = double.NaN;
        public double Inertie_Tres_Legere_Cep
        {
            get { return m_Inertie_Tres_Legere_Cep; }
            set { m_Inertie_Tres_Legere_Cep = value; }
        }

        /// <summary>
        /// Heavy-inertia counterpart of the Inertie_Tres_Legere pair above.
        /// </summary>
        private double m_Inertie_Tres_Lourde_Bbio = double.NaN;
        public double Inertie_Tres_Lourde_Bbio
        {
            get { return m_Inertie_Tres_Lourde_Bbio; }
            set { m_Inertie_Tres_Lourde_Bbio = value; }
        }

        private double m_Inertie_Tres_Lourde_Cep = double.NaN;
        public double Inertie_Tres_Lourde_Cep
        {
            get { return m_Inertie_Tres_Lourde_Cep; }
            set { m_Inertie_Tres_Lourde_Cep = value; }
        }

        /// <summary>
        /// From Ventilation_Classe_B_Cep to Surf_Capteur_Sol_Dim_Cep, each quantity has only a Cep
        /// value and no Bbio counterpart.
        /// </summary>
        private double m_Ventilation_Classe_B_Cep = double.NaN;
        public double Ventilation_Classe_B_Cep
        {
            get { return m_Ventilation_Classe_B_Cep; }
            set { m_Ventilation_Classe_B_Cep = value; }
        }

        /// <summary>
        /// Second of the three Ventilation_ values, which are stored separately.
        /// </summary>
        private double m_Ventilation_Amelio_Cep = double.NaN;
        public double Ventilation_Amelio_Cep
        {
            get { return m_Ventilation_Amelio_Cep; }
            set { m_Ventilation_Amelio_Cep = value; }
        }

        /// <summary>
        /// Third Ventilation_ value, with no Bbio partner either.
        /// </summary>
        private double m_Ventilation_Pena_Cep = double.NaN;
        public double Ventilation_Pena_Cep
        {
            get { return m_Ventilation_Pena_Cep; }
            set { m_Ventilation_Pena_Cep = value; }
        }

        /// <summary>
        /// Heating side: Classe_Varia_Spa_Chaud and Reseau_Distrib_Chauff. The Froid pair below
        /// mirrors it for cooling names.
        /// </summary>
        private double m_Classe_Varia_Spa_Chaud_Cep = double.NaN;
        public double Classe_Varia_Spa_Chaud_Cep
        {
            get { return m_Classe_Varia_Spa_Chaud_Cep; }
            set { m_Classe_Varia_Spa_Chaud_Cep = value; }
        }

        /// <summary>
        /// Reseau_Distrib_Chauff_Cep pairs by name with Reseau_Distrib_Froid_Cep further down.
        /// </summary>
        private double m_Reseau_Distrib_Chauff_Cep = double.NaN;
        public double Reseau_Distrib_Chauff_Cep
        {
            get { return m_Reseau_Distrib_Chauff_Cep; }
            set { m_Reseau_Distrib_Chauff_Cep = value; }
        }

        /// <summary>
        /// Froid counterpart of Classe_Varia_Spa_Chaud_Cep.
        /// </summary>
        private double m_Classe_Varia_Spa_Froid_Cep = double.NaN;
        public double Classe_Varia_Spa_Froid_Cep
        {
            get { return m_Classe_Varia_Spa_Froid_Cep; }
            set { m_Classe_Varia_Spa_Froid_Cep = value; }
        }

        /// <summary>
        /// Froid counterpart of Reseau_Distrib_Chauff_Cep.
        /// </summary>
        private double m_Reseau_Distrib_Froid_Cep = double.NaN;
        public double Reseau_Distrib_Froid_Cep
        {
            get { return m_Reseau_Distrib_Froid_Cep; }
            set { m_Reseau_Distrib_Froid_Cep = value; }
        }

        /// <summary>
        /// A single value, with no Aug, Dim or Bbio variant.
        /// </summary>
        private double m_Eclairage_Locaux_Cep = double.NaN;
        public double Eclairage_Locaux_Cep
        {
            get { return m_Eclairage_Locaux_Cep; }
            set { m_Eclairage_Locaux_Cep = value; }
        }

        /// <summary>
        /// ECS_Perte_UAs_Cep and Reseau_ECS_Cep below are the two ECS-named values.
        /// </summary>
        private double m_ECS_Perte_UAs_Cep = double.NaN;
        public double ECS_Perte_UAs_Cep
        {
            get { return m_ECS_Perte_UAs_Cep; }
            set { m_ECS_Perte_UAs_Cep = value; }
        }

        /// <summary>
        /// Second ECS-named value, independent of ECS_Perte_UAs_Cep.
        /// </summary>
        private double m_Reseau_ECS_Cep = double.NaN;
        public double Reseau_ECS_Cep
        {
            get { return m_Reseau_ECS_Cep; }
            set { m_Reseau_ECS_Cep = value; }
        }

        /// <summary>
        /// Aug and Dim variants of Surf_Capteur_Sol, both Cep only.
        /// </summary>
        private double m_Surf_Capteur_Sol_Aug_Cep = double.NaN;
        public double Surf_Capteur_Sol_Aug_Cep
        {
            get { return m_Surf_Capteur_Sol_Aug_Cep; }
            set { m_Surf_Capteur_Sol_Aug_Cep = value; }
        }

        /// <summary>
        /// Dim counterpart of Surf_Capteur_Sol_Aug_Cep.
        /// </summary>
        private double m_Surf_Capteur_Sol_Dim_Cep = double.NaN;
        public double Surf_Capteur_Sol_Dim_Cep
        {
            get { return m_Surf_Capteur_Sol_Dim_Cep; }
            set { m_Surf_Capteur_Sol_Dim_Cep = value; }
        }


        /// <summary>
        /// Scenario_Pessimiste_Cep is a total followed by six parts suffixed _Ch, _Fr, _ECS, _Ecl,
        /// _AuxS and _AuxV. Nothing in this class adds the parts up, so whoever sets them must keep
        /// them consistent with the total.
        /// </summary>
        private double m_Scenario_Pessimiste_Cep = double.NaN;
        public double Scenario_Pessimiste_Cep
        {
            get { return m_Scenario_Pessimiste_Cep; }
            set { m_Scenario_Pessimiste_Cep = value; }
        }

        /// <summary>
        /// First of the six parts of Scenario_Pessimiste_Cep.
        /// </summary>
        private double m_Scenario_Pessimiste_Cep_Ch = double.NaN;
        public double Scenario_Pessimiste_Cep_Ch
        {
            get { return m_Scenario_Pessimiste_Cep_Ch; }
            set { m_Scenario_Pessimiste_Cep_Ch = value; }
        }

        private double m_Scenario_Pessimiste_Cep_Fr = double.NaN;
        public double Scenario_Pessimiste_Cep_Fr
        {
            get { return m_Scenario_Pessimiste_Cep_Fr; }
            set { m_Scenario_Pessimiste_Cep_Fr = value; }
        }

        /// <summary>
        /// The ECS part; like the others it stays NaN until set.
        /// </summary>
        private double m_Scenario_Pessimiste_Cep_ECS = double.NaN;
        public double Scenario_Pessimiste_Cep_ECS
        {
            get { return m_Scenario_Pessimiste_Cep_ECS; }
            set { m_Scenario_Pessimiste_Cep_ECS = value; }
        }

        private double m_Scenario_Pessimiste_Cep_Ecl = double.NaN;
        public double Scenario_Pessimiste_Cep_Ecl
        {
            get { return m_Scenario_Pessimiste_Cep_Ecl; }
            set { m_Scenario_Pessimiste_Cep_Ecl = value; }
        }

        /// <summary>
        /// AuxS and AuxV are the last two parts of the pessimistic scenario.
        /// </summary>
        private double m_Scenario_Pessimiste_Cep_AuxS = double.NaN;
        public double Scenario_Pessimiste_Cep_AuxS
        {
            get { return m_Scenario_Pessimiste_Cep_AuxS; }
            set { m_Scenario_Pessimiste_Cep_AuxS = value; }
        }

        private double m_Scenario_Pessimiste_Cep_AuxV = double.NaN;
        public double Scenario_Pessimiste_Cep_AuxV
        {
            get { return m_Scenario_Pessimiste_Cep_AuxV; }
            set { m_Scenario_Pessimiste_Cep_AuxV = value; }
        }

        /// <summary>
        /// For the optimistic scenario only the total has a property, so only the total appears in
        /// the XML.
        /// </summary>
        private double m_Scenario_Optimiste_Cep = double.NaN;
        public double Scenario_Optimiste_Cep
        {
            get { return m_Scenario_Optimiste_Cep; }
            set { m_Scenario_Optimiste_Cep = value; }
        }

        /// <summary>
        /// The six Scenario_Optimiste_Cep_ parts are private fields with no property, so
        /// XmlSerializer neither writes nor reads them.
        /// </summary>
        private double m_Scenario_Optimiste_Cep_Ch = double.NaN;

        private double m_Scenario_Optimiste_Cep_Fr = double.NaN;

        private double m_Scenario_Optimiste_Cep_ECS = double.NaN;

        private double m_Scenario_Optimiste_Cep_Ecl = double.NaN;

        private double m_Scenario_Optimiste_Cep_AuxS = double.NaN;

        private double m_Scenario_Optimiste_Cep_AuxV = double.NaN;

        /// <summary>
        /// Ss_Apports_Sol_Bbio is split into _Ch, _Fr and _Ecl parts. The Lum set below repeats the
        /// same three suffixes.
        /// </summary>
        private double m_Ss_Apports_Sol_Bbio_Ch = double.NaN;
        public double Ss_Apports_Sol_Bbio_Ch
        {
            get { return m_Ss_Apports_Sol_Bbio_Ch; }
            set { m_Ss_Apports_Sol_Bbio_Ch = value; }
        }

        /// <summary>
        /// _Fr part of Ss_Apports_Sol_Bbio.
        /// </summary>
        private double m_Ss_Apports_Sol_Bbio_Fr = double.NaN;
        public double Ss_Apports_Sol_Bbio_Fr
        {
            get { return m_Ss_Apports_Sol_Bbio_Fr; }
            set { m_Ss_Apports_Sol_Bbio_Fr = value; }
        }

        /// <summary>
        /// _Ecl part of Ss_Apports_Sol_Bbio.
        /// </summary>
        private double m_Ss_Apports_Sol_Bbio_Ecl = double.NaN;
        public double Ss_Apports_Sol_Bbio_Ecl
        {
            get { return m_Ss_Apports_Sol_Bbio_Ecl; }
            set { m_Ss_Apports_Sol_Bbio_Ecl = value; }
        }

        /// <summary>
        /// Lum counterpart of Ss_Apports_Sol_Bbio_Ch.
        /// </summary>
        private double m_Ss_Apports_Sol_Lum_Bbio_Ch = double.NaN;
        public double Ss_Apports_Sol_Lum_Bbio_Ch
        {
            get { return m_Ss_Apports_Sol_Lum_Bbio_Ch; }
            set { m_Ss_Apports_Sol_Lum_Bbio_Ch = value; }
        }

        /// <summary>
        /// Lum counterpart of Ss_Apports_Sol_Bbio_Fr.
        /// </summary>
        private double m_Ss_Apports_Sol_Lum_Bbio_Fr = double.NaN;
        public double Ss_Apports_Sol_Lum_Bbio_Fr
        {
            get { return m_Ss_Apports_Sol_Lum_Bbio_Fr; }
            set { m_Ss_Apports_Sol_Lum_Bbio_Fr = value; }
        }

        /// <summary>
        /// Lum counterpart of Ss_Apports_Sol_Bbio_Ecl.
        /// </summary>
        private double m_Ss_Apports_Sol_Lum_Bbio_Ecl = double.NaN;
        public double Ss_Apports_Sol_Lum_Bbio_Ecl
        {
            get { return m_Ss_Apports_Sol_Lum_Bbio_Ecl; }
            set { m_Ss_Apports_Sol_Lum_Bbio_Ecl = value; }
        }

        /// <summary>
        /// Building-to-zone link. Each zone holds its own list of group outputs, which gives three
        /// levels in the XML.
        /// </summary>
        private List<RT_Data_Sortie_Sensibilite_Zone> m_Data_Sortie_Sensibilite_Zone_Collection;
        /// <summary>
        /// XmlArray names the wrapper element and XmlArrayItem names each child and fixes its type,
        /// giving Sortie_Sensibilite_Zone_Collection with one Sortie_Sensibilite_Zone element per
        /// zone.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Sensibilite_Zone", Type = typeof(RT_Data_Sortie_Sensibilite_Zone))]
        [XmlArray("Sortie_Sensibilite_Zone_Collection")]
        public List<RT_Data_Sortie_Sensibilite_Zone> Data_Sortie_Sensibilite_Zone_Collection
        {
            get { return m_Data_Sortie_Sensibilite_Zone_Collection; }
            set { m_Data_Sortie_Sensibilite_Zone_Collection = value; }
        }

        /// <summary>
        /// Creates the list up front so zones can be added to a new instance without a null check.
        /// The setter can still replace it, even with null.
        /// </summary>
        public RT_Data_Sortie_Sensibilite_Batiment()
        {
            m_Data_Sortie_Sensibilite_Zone_Collection = new List<RT_Data_Sortie_Sensibilite_Zone>();
        }

        /// <summary>
        /// Runs only when the garbage collector finalizes the object, and then drops the reference
        /// to the zone list.
        /// </summary>
        ~RT_Data_Sortie_Sensibilite_Batiment()
        {
            m_Data_Sortie_Sensibilite_Zone_Collection = null;
        }
    }
}
