/*
 * Holds building sensitivity results as a three-level tree. A building object carries dozens of
 * double results and a list of zones, each zone carries a list of groups, and each group carries
 * its own small set of doubles. All three types are plain data holders with no logic: other code
 * fills them through their setters and reads them back. The XmlArray attributes set the element
 * names used when XmlSerializer writes the tree. The ClassInterface and ProgId attributes expose
 * each type to COM clients under a fixed name.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace RT2012.Sortie.RT_Data_Sensibilite
{
    /// <summary>
    /// Building-level node and root of the tree. Most of its results come in _Bbio and _Cep pairs
    /// for each sensitivity topic. From the ventilation topic down to the scenario block, only _Cep
    /// values exist, and the last block holds only Bbio values. AutoDual exposes every public
    /// member to COM callers through both early and late binding.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sensibilite.RT_Data_Sortie_Sensibilite_Batiment")]
    public class RT_Data_Sortie_Sensibilite_Batiment
        : RT_Data_Sortie_Base
    {
        /// <summary>
        /// Backing list for the zones. The constructor creates it empty, so it stays non-null
        /// unless a caller assigns null through the public setter.
        /// </summary>
        private List<RT_Data_Sortie_Sensibilite_Zone> m_Data_Sortie_Sensibilite_Zone_Collection;

        /// <summary>
        /// Sensibilité  Perméabilité
        /// </summary>

        private double m_Permea_MI_Bbio = double.NaN;
        /// <summary>
        /// Every result field in this class starts at double.NaN rather than the default zero, so a
        /// reader can tell a result that was never computed from a real zero. Test with
        /// double.IsNaN, because NaN == NaN is false.
        /// </summary>
        public double Permea_MI_Bbio
        {
            get { return m_Permea_MI_Bbio; }
            set { m_Permea_MI_Bbio = value; }
        }

        /// <summary>
        /// Each accessor pair only stores and returns the field, with no range check, so NaN,
        /// infinities and negative values pass through unchanged.
        /// </summary>
        private double m_Permea_MI_Cep = double.NaN;
        public double Permea_MI_Cep
        {
            get { return m_Permea_MI_Cep; }
            set { m_Permea_MI_Cep = value; }
        }

        private double m_Permea_LC_Bbio = double.NaN;
        public double Permea_LC_Bbio
        {
            get { return m_Permea_LC_Bbio; }
            set { m_Permea_LC_Bbio = value; }
        }

        private double m_Permea_LC_Cep = double.NaN;
        public double Permea_LC_Cep
        {
            get { return m_Permea_LC_Cep; }
            set { m_Permea_LC_Cep = value; }
        }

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
        /// Sensibilité  Apports de chauffage
        /// </summary>

        private double m_Apport_Sw_Sp_Aug_Bbio = double.NaN;
        /// <summary>
        /// The apport fields cross Sp or Ap with Aug or Dim, and each of the four combinations
        /// keeps its own Bbio and Cep value, giving eight independent fields in all.
        /// </summary>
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
        /// Unlike the apport fields, this factor has no Aug or Dim split: one Bbio value and one
        /// Cep value cover it.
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
        ///  Sensibilité  Valeurs  U et Umur des parois
        /// </summary>
        private double m_Valeurs_U_Bbio = double.NaN;
        /// <summary>
        /// The U-value topic is split into two independent pairs, Valeurs_U and Valeur_Usp_Uap. The
        /// second name uses the singular Valeur, and callers and the default XML element name must
        /// match it exactly.
        /// </summary>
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
        ///  Sensibilité  Pont thermiques linéiques
        /// </summary>
        private double m_Valeurs_Ponts_Th_Bbio = double.NaN;
        /// <summary>
        /// Renaming any public property here changes both the COM member name and the default
        /// XmlSerializer element name, so XML that was already written would no longer map back
        /// onto it.
        /// </summary>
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
        /// Sensibilité  Effets de l'inertie
        /// </summary>

        private double m_Inertie_Tres_Legere_Bbio = double.NaN;
        /// <summary>
        /// Inertia results cover two cases, Tres_Legere and Tres_Lourde, each with its own Bbio and
        /// Cep value; nothing here links the two cases or orders them.
        /// </summary>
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
        /// Sensibilité  Ventilation
        /// </summary>
        private double m_Ventilation_Classe_B_Cep = double.NaN;
        /// <summary>
        /// From here down to the scenario block, only _Cep values are kept: none of these topics
        /// has a Bbio counterpart.
        /// </summary>
        public double Ventilation_Classe_B_Cep
        {
            get { return m_Ventilation_Classe_B_Cep; }
            set { m_Ventilation_Classe_B_Cep = value; }
        }

        private double m_Ventilation_Amelio_Cep = double.NaN;
        public double Ventilation_Amelio_Cep
        {
            get { return m_Ventilation_Amelio_Cep; }
            set { m_Ventilation_Amelio_Cep = value; }
        }

        private double m_Ventilation_Pena_Cep = double.NaN;
        public double Ventilation_Pena_Cep
        {
            get { return m_Ventilation_Pena_Cep; }
            set { m_Ventilation_Pena_Cep = value; }
        }

        /// <summary>
        /// Sensibilité  Chauffage, Prod et distrib. chaud
        /// </summary>
        private double m_Classe_Varia_Spa_Chaud_Cep = double.NaN;
        /// <summary>
        /// Heating has two independent Cep results, Classe_Varia_Spa_Chaud and
        /// Reseau_Distrib_Chauff, and the Froid pair in the next block mirrors them.
        /// </summary>
        public double Classe_Varia_Spa_Chaud_Cep
        {
            get { return m_Classe_Varia_Spa_Chaud_Cep; }
            set { m_Classe_Varia_Spa_Chaud_Cep = value; }
        }

        private double m_Reseau_Distrib_Chauff_Cep = double.NaN;
        public double Reseau_Distrib_Chauff_Cep
        {
            get { return m_Reseau_Distrib_Chauff_Cep; }
            set { m_Reseau_Distrib_Chauff_Cep = value; }
        }

        /// <summary>
        /// Sensibilité  Rafraîchissement, Prod et distrib. froid
        /// </summary>
        private double m_Classe_Varia_Spa_Froid_Cep = double.NaN;
        public double Classe_Varia_Spa_Froid_Cep
        {
            get { return m_Classe_Varia_Spa_Froid_Cep; }
            set { m_Classe_Varia_Spa_Froid_Cep = value; }
        }

        private double m_Reseau_Distrib_Froid_Cep = double.NaN;
        public double Reseau_Distrib_Froid_Cep
        {
            get { return m_Reseau_Distrib_Froid_Cep; }
            set { m_Reseau_Distrib_Froid_Cep = value; }
        }

        /// <summary>
        /// Sensibilité  Eclairage artificiel
        /// </summary>
        private double m_Eclairage_Locaux_Cep = double.NaN;
        /// <summary>
        /// Lighting has a single Cep result, with no Bbio value and no Aug or Dim split.
        /// </summary>
        public double Eclairage_Locaux_Cep
        {
            get { return m_Eclairage_Locaux_Cep; }
            set { m_Eclairage_Locaux_Cep = value; }
        }

        /// <summary>
        /// Sensibilité  Eau chaude sanitaire
        /// </summary>
        private double m_ECS_Perte_UAs_Cep = double.NaN;
        public double ECS_Perte_UAs_Cep
        {
            get { return m_ECS_Perte_UAs_Cep; }
            set { m_ECS_Perte_UAs_Cep = value; }
        }

        private double m_Reseau_ECS_Cep = double.NaN;
        public double Reseau_ECS_Cep
        {
            get { return m_Reseau_ECS_Cep; }
            set { m_Reseau_ECS_Cep = value; }
        }

        /// <summary>
        /// Sensibilité  Solaire th. g.sol.,ch/fr
        /// </summary>

        private double m_Surf_Capteur_Sol_Aug_Cep = double.NaN;
        /// <summary>
        /// Solar collector surface has an Aug result and a Dim result, each only for Cep.
        /// </summary>
        public double Surf_Capteur_Sol_Aug_Cep
        {
            get { return m_Surf_Capteur_Sol_Aug_Cep; }
            set { m_Surf_Capteur_Sol_Aug_Cep = value; }
        }

        private double m_Surf_Capteur_Sol_Dim_Cep = double.NaN;
        public double Surf_Capteur_Sol_Dim_Cep
        {
            get { return m_Surf_Capteur_Sol_Dim_Cep; }
            set { m_Surf_Capteur_Sol_Dim_Cep = value; }
        }

        /// <summary>
        /// Sensibilité  SCENARIO
        /// </summary>
        private double m_Scenario_Pessimiste_Cep = double.NaN;
        /// <summary>
        /// Each scenario has a total, Scenario_Pessimiste_Cep, plus six breakdown fields suffixed
        /// _Ch, _Fr, _ECS, _Ecl, _AuxS and _AuxV. All seven are set separately, so nothing here
        /// keeps the total equal to the sum of its parts.
        /// </summary>
        public double Scenario_Pessimiste_Cep
        {
            get { return m_Scenario_Pessimiste_Cep; }
            set { m_Scenario_Pessimiste_Cep = value; }
        }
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
        /// The optimistic scenario repeats the same seven-field layout under the Optimiste prefix,
        /// so code that walks one scenario can walk the other by swapping the prefix.
        /// </summary>
        private double m_Scenario_Optimiste_Cep = double.NaN;
        public double Scenario_Optimiste_Cep
        {
            get { return m_Scenario_Optimiste_Cep; }
            set { m_Scenario_Optimiste_Cep = value; }
        }
        private double m_Scenario_Optimiste_Cep_Ch = double.NaN;
        public double Scenario_Optimiste_Cep_Ch
        {
            get { return m_Scenario_Optimiste_Cep_Ch; }
            set { m_Scenario_Optimiste_Cep_Ch = value; }
        }

        private double m_Scenario_Optimiste_Cep_Fr = double.NaN;
        public double Scenario_Optimiste_Cep_Fr
        {
            get { return m_Scenario_Optimiste_Cep_Fr; }
            set { m_Scenario_Optimiste_Cep_Fr = value; }
        }

        private double m_Scenario_Optimiste_Cep_ECS = double.NaN;
        public double Scenario_Optimiste_Cep_ECS
        {
            get { return m_Scenario_Optimiste_Cep_ECS; }
            set { m_Scenario_Optimiste_Cep_ECS = value; }
        }

        private double m_Scenario_Optimiste_Cep_Ecl = double.NaN;
        public double Scenario_Optimiste_Cep_Ecl
        {
            get { return m_Scenario_Optimiste_Cep_Ecl; }
            set { m_Scenario_Optimiste_Cep_Ecl = value; }
        }

        private double m_Scenario_Optimiste_Cep_AuxS = double.NaN;
        public double Scenario_Optimiste_Cep_AuxS
        {
            get { return m_Scenario_Optimiste_Cep_AuxS; }
            set { m_Scenario_Optimiste_Cep_AuxS = value; }
        }

        private double m_Scenario_Optimiste_Cep_AuxV = double.NaN;
        public double Scenario_Optimiste_Cep_AuxV
        {
            get { return m_Scenario_Optimiste_Cep_AuxV; }
            set { m_Scenario_Optimiste_Cep_AuxV = value; }
        }

        /// <summary>
        /// These six fields hold only Bbio values, split as _Ch, _Fr and _Ecl, once for
        /// Ss_Apports_Sol and once for Ss_Apports_Sol_Lum.
        /// </summary>
        private double m_Ss_Apports_Sol_Bbio_Ch = double.NaN;
        public double Ss_Apports_Sol_Bbio_Ch
        {
            get { return m_Ss_Apports_Sol_Bbio_Ch; }
            set { m_Ss_Apports_Sol_Bbio_Ch = value; }
        }

        private double m_Ss_Apports_Sol_Bbio_Fr = double.NaN;
        public double Ss_Apports_Sol_Bbio_Fr
        {
            get { return m_Ss_Apports_Sol_Bbio_Fr; }
            set { m_Ss_Apports_Sol_Bbio_Fr = value; }
        }

        private double m_Ss_Apports_Sol_Bbio_Ecl = double.NaN;
        public double Ss_Apports_Sol_Bbio_Ecl
        {
            get { return m_Ss_Apports_Sol_Bbio_Ecl; }
            set { m_Ss_Apports_Sol_Bbio_Ecl = value; }
        }

        private double m_Ss_Apports_Sol_Lum_Bbio_Ch = double.NaN;
        public double Ss_Apports_Sol_Lum_Bbio_Ch
        {
            get { return m_Ss_Apports_Sol_Lum_Bbio_Ch; }
            set { m_Ss_Apports_Sol_Lum_Bbio_Ch = value; }
        }

        private double m_Ss_Apports_Sol_Lum_Bbio_Fr = double.NaN;
        public double Ss_Apports_Sol_Lum_Bbio_Fr
        {
            get { return m_Ss_Apports_Sol_Lum_Bbio_Fr; }
            set { m_Ss_Apports_Sol_Lum_Bbio_Fr = value; }
        }

        private double m_Ss_Apports_Sol_Lum_Bbio_Ecl = double.NaN;
        public double Ss_Apports_Sol_Lum_Bbio_Ecl
        {
            get { return m_Ss_Apports_Sol_Lum_Bbio_Ecl; }
            set { m_Ss_Apports_Sol_Lum_Bbio_Ecl = value; }
        }

        /// <summary>
        /// XmlArray names the wrapper element Sortie_Sensibilite_Zone_Collection, and XmlArrayItem
        /// names each child Sortie_Sensibilite_Zone. The Type argument tells XmlSerializer which
        /// class to build for each child when reading the XML back. The setter accepts any list,
        /// including null, so code that walks zones should not assume the list exists.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Sensibilite_Zone", Type = typeof(RT_Data_Sortie_Sensibilite_Zone))]
        [XmlArray("Sortie_Sensibilite_Zone_Collection")]
        public List<RT_Data_Sortie_Sensibilite_Zone> Data_Sortie_Sensibilite_Zone_Collection
        {
            get { return m_Data_Sortie_Sensibilite_Zone_Collection; }
            set { m_Data_Sortie_Sensibilite_Zone_Collection = value; }
        }

        /// <summary>
        /// XmlSerializer and COM creation by ProgId both need this public parameterless
        /// constructor. It leaves every result at NaN and only allocates the empty zone list.
        /// </summary>
        public RT_Data_Sortie_Sensibilite_Batiment()
        {
            m_Data_Sortie_Sensibilite_Zone_Collection = new List<RT_Data_Sortie_Sensibilite_Zone>();
        }

        /// <summary>
        /// Runs when the garbage collector finalizes the object and only drops the reference to the
        /// zone list. It neither clears the list nor touches the zones, which other holders may
        /// still use.
        /// </summary>
        ~RT_Data_Sortie_Sensibilite_Batiment()
        {
            m_Data_Sortie_Sensibilite_Zone_Collection = null;
        }
    }

    /// <summary>
    /// Group-level leaf of the tree, stored inside a zone's group list. Its results end in _Tic and
    /// are auto-properties with no initializer. Unlike the building fields, they start at 0.0, so
    /// an unset value cannot be told apart from a computed zero.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sensibilite.RT_Data_Sortie_Sensibilite_Groupe")]
    public class RT_Data_Sortie_Sensibilite_Groupe
        : RT_Data_Sortie_Base
    {


        /// <summary>
        /// Sw_Baies comes as an Aug result and a Dim result, the same split the building level uses
        /// for its apport fields.
        /// </summary>
        public double Sw_Baies_Aug_Tic { get; set; }

        public double Sw_Baies_Dim_Tic { get; set; }

        /// <summary>
        ///  Sensibilité  Valeurs  U et Umur des parois
        /// </summary> 
        public double Transm_Lum_Global_Tic { get; set; }

        /// <summary>
        /// Valeurs_U_Tic and Valeurs_Usp_Uap_Tic are independent. The plural Valeurs here differs
        /// from the singular Valeur_Usp_Uap at building level, which matters for any code that maps
        /// one name to the other.
        /// </summary>
        public double Valeurs_U_Tic { get; set; }
        public double Valeurs_Usp_Uap_Tic { get; set; }

        /// <summary>
        /// Sensibilité  Effets de l'inertie
        /// </summary>
        public double Inertie_Tres_Legere_Tic { get; set; }

        public double Inertie_Tres_Lourde_Tic { get; set; }


        /// <summary>
        /// Sensibilité  Eclairage artificiel
        /// </summary>
        public double Puiss_Eclair_Locaux_Tic { get; set; }

        /// <summary>
        /// The empty public constructor lets XmlSerializer and COM clients create groups; all eight
        /// results start at 0.0.
        /// </summary>
        public RT_Data_Sortie_Sensibilite_Groupe()
        {
        }

        /// <summary>
        /// The finalizer body is empty and releases nothing, but having a finalizer still makes
        /// each instance go through finalization before its memory is reclaimed.
        /// </summary>
        ~RT_Data_Sortie_Sensibilite_Groupe()
        {
        }
    }

    /// <summary>
    /// Middle level of the tree: a zone declares no results of its own, only the list of its
    /// groups, and it sits inside the building's zone list.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sensibilite.RT_Data_Sortie_Sensibilite_Zone")]
    public class RT_Data_Sortie_Sensibilite_Zone
        : RT_Data_Sortie_Base
    {
        /// <summary>
        /// The constructor creates this list empty so groups can be added at once; the public
        /// setter can replace it with another list or with null.
        /// </summary>
        private List<RT_Data_Sortie_Sensibilite_Groupe> m_Data_Sortie_Sensibilite_Groupe_Collection;

        /// <summary>
        /// Groups serialize as Sortie_Sensibilite_Groupe elements inside a
        /// Sortie_Sensibilite_Groupe_Collection wrapper, the same way the building writes its
        /// zones.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Sensibilite_Groupe", Type = typeof(RT_Data_Sortie_Sensibilite_Groupe))]
        [XmlArray("Sortie_Sensibilite_Groupe_Collection")]
        public List<RT_Data_Sortie_Sensibilite_Groupe> Data_Sortie_Sensibilite_Groupe_Collection
        {
            get { return m_Data_Sortie_Sensibilite_Groupe_Collection; }
            set { m_Data_Sortie_Sensibilite_Groupe_Collection = value; }
        }

        public RT_Data_Sortie_Sensibilite_Zone()
        {
            m_Data_Sortie_Sensibilite_Groupe_Collection = new List<RT_Data_Sortie_Sensibilite_Groupe>();
        }

        /// <summary>
        /// Finalization drops only the reference to the group list and leaves the groups themselves
        /// untouched.
        /// </summary>
        ~RT_Data_Sortie_Sensibilite_Zone()
        {
            m_Data_Sortie_Sensibilite_Groupe_Collection = null;
        }
    }
}
