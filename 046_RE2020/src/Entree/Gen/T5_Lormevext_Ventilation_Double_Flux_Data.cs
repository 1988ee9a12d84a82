/*
 * Holds the input data of a double-flow mechanical ventilation unit, exported through MEF under
 * IData_Ventilation_Mecanique_Extension and serialized under the root element
 * BRAROTO_VMCDF_2Fonctions. The settable auto-properties cover fan powers by use and by boost
 * mode, exchanger certification and efficiency for each mode, bypass thresholds, night cooling
 * settings, boost air flows and recycling duct features. Several interface members are fixed
 * getters that take no input and are kept out of XML: exchanger type, UA, detailed exchanger type,
 * ventilation type, T_aux_AN and the well identifiers. The two night-cooling arrays travel through
 * string properties: on write, each array is joined into one space-separated string, and on read
 * the string is parsed back into the array.
 */
using System;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Schema;
using System.Xml.Serialization;
using RentaRo;
using System.Linq;
using System.ComponentModel;
using System.ComponentModel.Composition;
using RE2020.Extensions;
using System.Globalization;
using System.Text;
using RE2020.Extensions.Lormevex;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// MEF discovers the class through this export; XmlRoot sets the element name used by
    /// XmlSerializer, which differs from the class name.
    /// </summary>
    [Export(typeof(IData_Ventilation_Mecanique_Extension))]
    [XmlRoot("BRAROTO_VMCDF_2Fonctions")]
    public class T5_Lormevext_Ventilation_Double_Flux_Data : Data_Object_Base, IData_Ventilation_Mecanique_Extension
    {
        #region Propriétés synchrones avec IData_Ventilation_Mecanique_1cpt
        /// <summary>
        /// On this and the other auto-properties, Value, Min and Max in RentaRo_Property are editor
        /// metadata only, and the setters store whatever they are given.
        /// </summary>
        [RentaRo_Property(Title = "Indicateur de fonctions du système", Value = "1")]
        public E_Type_Fonct Id_fonction { get; set; }

        /// <summary>
        /// Heating and cooling boost each have their own mode selector, and the flow groups further
        /// down hold the values for the extra-fresh-air and recycling variants.
        /// </summary>
        [RentaRo_Property(Title = "Type de mode chauffage boost", Value = "1")]
        public E_Type_Mode_Boost Id_mode_CH { get; set; }

        [RentaRo_Property(Title = "Type de mode refroidissement boost", Value = "1")]
        public E_Type_Mode_Boost Id_mode_FR { get; set; }

        /// <summary>
        /// Residential fans are described by base and peak power, and non-residential fans by power
        /// when occupied and unoccupied, each for supply and return, all in watts.
        /// </summary>
        [RentaRo_Group("Puissance du système de ventilation mécanique")]
        [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de soufflage en residentiel en base", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_base_souf { get; set; }

        [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de soufflage en residentiel en pointe", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_pointe_souf { get; set; }

        [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de reprise en residentiel en base", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_base_rep { get; set; }

        [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de reprise en residentiel en pointe", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_pointe_rep { get; set; }

        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en occupation", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_souf_occ { get; set; }

        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en inoccupation", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_souf_inocc { get; set; }

        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en occupation", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_rep_occ { get; set; }

        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en inoccupation", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_rep_inocc { get; set; }

        /// <summary>
        /// These fan powers apply only to the boost modes, with supply and return given separately
        /// for heating and cooling.
        /// </summary>
        [RentaRo_Property(Title = "Puissance du ventilateur en reprise en mode chauffage boost", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_modeCH_rep { get; set; }

        [RentaRo_Property(Title = "Puissance du ventilateur en soufflage en mode chauffage boost", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_modeCH_souf { get; set; }

        [RentaRo_Property(Title = "Puissance du ventilateur en reprise en mode Refroidissement boost", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_modeFR_rep { get; set; }

        [RentaRo_Property(Title = "Puissance du ventilateur en soufflage en mode Refroidissement boost", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_modeFR_souf { get; set; }

        /// <summary>
        /// Always Efficacite_Certifiee; since it has no setter and is excluded from XML, input
        /// cannot select another exchanger representation.
        /// </summary>
        [XmlIgnore]
        public RT_Type_Echangeur_Ventilation Type_Echangeur
        {
            get
            {
                return RT_Type_Echangeur_Ventilation.Efficacite_Certifiee;
            }
        }

        /// <summary>
        /// Each mode, ventilation only, heating boost and cooling boost, pairs a certification
        /// choice with an efficiency limited in the editor to between 0 and 1.
        /// </summary>
        [RentaRo_Group("Caractéristiques de l'échangeur")]

        [RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur en mode ventilation seule.", Value = "0")]
        public RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur { get; set; }

        [RentaRo_Property(Title = "Efficacite de l'echangeur pour une représentation simple en mode ventilation seule", Value = "0", Min = "0", Max = "1")]
        public double Epsilon { get; set; }

        [RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur en mode chauffage.", Value = "0")]
        public RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur_Ch { get; set; }

        [RentaRo_Property(Title = "Efficacite de l'echangeur pour une représentation simple en mode chauffage boost", Value = "0", Min = "0", Max = "1")]
        public double Epsilon_CH_saisi { get; set; }

        [RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur en mode Refroidissement.", Value = "0")]
        public RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur_Fr { get; set; }

        [RentaRo_Property(Title = "Efficacite de l'echangeur pour une représentation simple en mode Refroidissement boost", Value = "0", Min = "0", Max = "1")]
        public double Epsilon_FR_saisi { get; set; }

        /// <summary>
        /// Always 0.0 and never read from input.
        /// </summary>
        [XmlIgnore]
        public double UA
        {
            get
            {
                return 0.0;
            }
        }

        [XmlIgnore]
        public RT_Type_Echangeur_Detaille Type_Echangeur_Detaille
        {
            get
            {
                // Always Aucun, so together with the fixed UA this unit gives no detailed
                // exchanger description.
                return RT_Type_Echangeur_Detaille.Aucun;
            }
        }

        /// <summary>
        /// The four bypass thresholds split by heating period and outside it, each with an outdoor
        /// and an indoor setpoint in degrees Celsius.
        /// </summary>
        [RentaRo_Group("Caractéristiques du ByPass")]
        [RentaRo_Property(Title = "Presence d'un by-pass", Value = "0")]
        public RT_Oui_Non Is_ByPass { get; set; }

        [RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Value = "0", Unit = "°C")]
        public double T_ext_bp_hiver { get; set; }

        [RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Value = "0", Unit = "°C")]
        public double T_int_bp_hiver { get; set; }

        [RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Value = "0", Unit = "°C")]
        public double T_ext_bp_ete { get; set; }

        [RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Value = "0", Unit = "°C")]
        public double T_int_bp_ete { get; set; }

        /// <summary>
        /// Id de l'espace tampon lorsque cela s'applique
        /// Attention, l'Id Et est utilisée pour lesgénérateurs associés à un espace tampon
        /// l'Id_Puits est lui utilisé pour l'identifiant de puits climatique
        /// </summary>
        [RentaRo_Group("Espace tampon")]
        [RentaRo_Link(Link = "projet/batiment/espace_tampon", Title = "Identifiant de l'espace tampon associé")]
        public int Id_Et { get; set; }
        #endregion


        #region Rafraichissement nocturne
        /// <summary>
        /// Presence d'une fonction de rafraichissement nocturne associée au bouche-conduit
        /// (0 : Pas de rafnoc, 1 : rafnoc seulement en été, 2 : rafnoc toute l'année
        /// </summary>
        [RentaRo_Group("Rafraichissement nocturne")]
        [RentaRo_Property(Title = "Présence d'une fonction de rafraichissement nocturne associée au bouche-conduit (0 : Pas de rafnoc, 1 : rafnoc seulement en été, 2 : rafnoc toute l'année", Value = "0")]
        public RT_Type_Rafnoc Is_Raf_noc { get; set; }

        /// <summary>
        /// Exposes the night-cooling enum as an int for reading; assigning to it throws
        /// NotSupportedException, and XmlIgnore keeps XmlSerializer from serializing the property
        /// or calling that setter.
        /// </summary>
        [XmlIgnore]
        public int Is_Rafnoc
        {
            get { return (int)Is_Raf_noc; }
            set { throw new NotSupportedException(); }
        }

        /// <summary>
        /// Upcasting pour export en base XML
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("Param_Rafnoc_MiSaison")]
        public string Param_Rafnoc_MiSaison_DTO
        {
            // Reading this while Param_Rafnoc_MiSaison is null throws inside the converter at
            // anArray.Length, so the array must be assigned before serialization.
            get { return ConvertDoubleArrayToString(Param_Rafnoc_MiSaison); }
            // XmlSerializer hands over the element text here; the new array's length follows the
            // number of values in the text, not the six rows named in the matrix attribute.
            set { Param_Rafnoc_MiSaison = ConvertStringToDoubleArray(value); }
        }

        /// <summary>
        /// Downcasting : voir Doc CSTB
        /// </summary>
        [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc")]
        [XmlIgnore]
        [RentaRo_Property(Title = "Paramètre pour le rafraichissement nocturne en Mi Saison", Value = "0")]
        public double[] Param_Rafnoc_MiSaison { get; set; }

        /// <summary>
        /// Upcasting pour export en base XML
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("Param_Rafnoc_Ete")]
        public string Param_Rafnoc_Ete_DTO
        {
            // Same string bridge as for the mid-season parameters: the getter needs a non-null
            // array, and the setter replaces the whole array.
            get { return ConvertDoubleArrayToString(Param_Rafnoc_Ete); }
            set { Param_Rafnoc_Ete = ConvertStringToDoubleArray(value); }
        }

        /// <summary>
        /// Downcasting : voir Doc CSTB
        /// </summary>
        [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc")]
        [XmlIgnore]
        [RentaRo_Property(Title = "Paramètre pour le rafraichissement nocturne en été", Value = "0")]
        public double[] Param_Rafnoc_Ete { get; set; }

        /// <summary>
        /// Fan powers used only for night cooling, with return and supply given separately.
        /// </summary>
        [RentaRo_Property(Title = "Puissance électrique du ventilateur de reprise en rafraichissement nocturne", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_rafnoc_rep { get; set; }

        [RentaRo_Property(Title = "Puissance électrique du ventilateur de soufflage en rafraichissement nocturne", Value = "0", Min = "0", Unit = "W")]
        public double Pvent_rafnoc_souf { get; set; }
        #endregion

        /// <summary>
        /// Extra return and supply flows for heating boost by additional fresh air, in cubic metres
        /// per hour.
        /// </summary>
        [RentaRo_Group("Caractéristiques du mode chauffage boost par surdebits d'air neuf")]
        [RentaRo_Property(Title = "Débit volumique repris en mode chauffage boost par surdebits d'air repris", Value = "0", Min = "0", Unit = "m3/h")]
        public double Qrep_modeCH_dep_saisi { get; set; }

        [RentaRo_Property(Title = "Débit volumique soufflé en mode chauffage boost par surdebits d'air neuf", Value = "0", Min = "0", Unit = "m3/h")]
        public double Qsouf_modeCH_dep_saisi { get; set; }

        /// <summary>
        /// Recycled flow for heating boost, with a separate value for the flow on the extraction
        /// side of the unit.
        /// </summary>
        [RentaRo_Group("Caractéristiques du mode chauffage boost par recyclage d'air interieur")]
        [RentaRo_Property(Title = "Débit volumique recyclé pour le chauffage boost par recyclage d'air interieur", Value = "0", Min = "0", Unit = "m3/h")]
        public double Qrecycle_CH { get; set; }

        [RentaRo_Property(Title = "Débit volumique recyclé pour le chauffage boost coté extraction de la centrale", Value = "0", Min = "0", Unit = "m3/h")]
        public double Qrecycle_CH_ext { get; set; }

        /// <summary>
        /// Cooling boost mirrors the heating groups, with its own extra-air flows and its own
        /// recycled flows.
        /// </summary>
        [RentaRo_Group("Caractéristiques du mode Refroidissement boost par surdebits d'air neuf")]
        [RentaRo_Property(Title = "Débit volumique repris en mode Refroidissement boost par surdebits d'air repris", Value = "0", Min = "0", Unit = "m3/h")]
        public double Qrep_modeFR_dep_saisi { get; set; }

        [RentaRo_Property(Title = "Débit volumique soufflé en mode Refroidissement boost par surdebits d'air neuf", Value = "0", Min = "0", Unit = "m3/h")]
        public double Qsouf_modeFR_dep_saisi { get; set; }

        [RentaRo_Group("Caractéristiques du mode Refroidissement boost par recyclage d'air interieur")]
        [RentaRo_Property(Title = "Débit volumique recyclé pour le Refroidissement boost par recyclage d'air interieur", Value = "0", Min = "0", Unit = "m3/h")]
        public double Qrecycle_FR { get; set; }

        [RentaRo_Property(Title = "Débit volumique recyclé pour le Refroidissement boost coté extraction de la centrale", Value = "0", Min = "0", Unit = "m3/h")]
        public double Qrecycle_FR_ext { get; set; }

        /// <summary>
        /// Thermal resistance, the share of duct surface inside the heated volume and the
        /// airtightness class of the recycling ducts.
        /// </summary>
        [RentaRo_Group("Caractéristiques du mode chauffage boost par recyclage d'air interieur")]
        [RentaRo_Property(Title = "Résistance thermique de la partie des réseaux de recyclage d'air intérieur située hors volume chauffé", Value = "0", Unit = "m2.K/W", Min = "0")]
        public double Rrecyclage { get; set; }

        [RentaRo_Property(Title = "Ratio de surface des conduits de recyclage en volume chauffé", Value = "0", Unit = "-", Min = "0")]
        public double Rat_vc_recyclage { get; set; }

        [RentaRo_Property(Title = "Classe d'étanchéité du conduit de recyclage d'air intérieur", Value = "0")]
        public E_Classe_Etancheite Classe_Etancheite_Recyclage { get; set; }


        /// <summary>
        /// Spécialise le type de ventilation mécanique obligatoirement de type double flux
        /// </summary>
        [XmlIgnore]
        public RT_Type_Ven_Meca Type_Ventilation_Mecanique
        {
            // Always Double_Flux; input cannot change the ventilation type.
            get { return RT_Type_Ven_Meca.Double_Flux; }
        }

        [XmlIgnore]
        public double T_aux_AN
        {
            get
            {
                // Fixed at 1 and never read from input.
                return 1;
            }
        }

        [XmlIgnore]
        public int Id_Puits_Climatique
        {
            // Both well identifiers are fixed at 0 and cannot be set from input or from XML.
            get { return 0; }
        }


        [XmlIgnore]
        public int Id_Puits_Hydraulique
        {
            get { return 0; }
        }

        /// <summary>
        /// Convertit un tableau de double en string 
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertDoubleArrayToString(double[] anArray)
        {
            // Each value is written with the invariant culture, so a dot is always the decimal
            // separator; for example, {1.5, 20} gives "1.5 20 ", and the trailing space is then
            // dropped to give "1.5 20".
            StringBuilder ans = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++) ans.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
            // The length check keeps Remove from getting a start of -1 when the array is empty; an
            // empty array yields "".
            if (ans.Length > 0) ans.Remove(ans.Length - 1, 1);
            return ans.ToString();
        }

        /// <summary>
        /// Convertit une string en tableau de double
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected double[] ConvertStringToDoubleArray(string anArray)
        {
            // RemoveEmptyEntries ignores repeated or edge spaces, so "  1.5  20 " gives two
            // entries and "" gives an empty array; a null string throws from Split.
            string[] ans = anArray.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            double[] res = new double[ans.Length];
            int i = 0;
            foreach (string coord in ans)
            {
                // Commas become dots before parsing with the invariant culture, so "20,5" reads as
                // 20.5; a token that is not a number throws FormatException, which stops
                // deserialization.
                res[i] = double.Parse(coord.Trim().Replace(",", "."), CultureInfo.InvariantCulture.NumberFormat);
                i++;
            }
            return res;
        }
    }


}
