/*
 * Describes one photovoltaic module type as input data: how many identical modules it stands for,
 * its technology and whether values are declared or default, its electrical and thermal ratings,
 * its orientation and sunlit area, and a collection of masks. The properties are plain
 * auto-properties. The RentaRo_Property attributes record each input's title, default text, bounds
 * and unit, and the setters enforce none of those bounds. Instances sit in
 * RT_Data_Capteur_PV_Collection, which each RT_Data_Onduleur_PV owns.
 */
using System;
using System.Runtime.InteropServices;
using RentaRo;
using System.Runtime.Serialization;
using RT2012.Extensions.PlugOut;

namespace RT2012.Entree.Pv
{
    [ProgId("RT2012.Entree.Pv.RT_Data_Capteur_PV")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [DataContract]
    [KnownType(typeof(RT_Data_Capteur_PV))]
    public class RT_Data_Capteur_PV : RT_Data_Objet_Base
    {
        /// <summary>
        /// Number of identical modules sharing these settings; the attribute gives 1 as both its
        /// default text and its minimum.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de capteurs identiques à celui-ci", Value = "1", Min="1")]
        public int Nb_capteurs_PV { get; set; }

        [RentaRo_Group("Technologie Capteur PV")]
        [DataMember]
        [RentaRo_Property(Title = "Le type de technologie utilisé pour les capteurs", Value = "0")]
        public Extensions.Enums.E_Type_Techno_Capteur Type_Techno_Capteur { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut en fonction de la technologie", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv Valeur_Declaree_Defaut { get; set; }

        [RentaRo_Group("Propriété Electrique")]

        [DataMember]
        [RentaRo_Property(Title = "Pc (puissance crête nominale garantie d’un module en condition STC)", Value = "0", Min="0", Unit="W")]
        public double Pc { get; set; }

        /// <summary>
        /// Bounded 0 to 0.006 per °C by its attribute, while NOCT below is bounded 40 to 90 °C.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de température de la puissance crête telle que définie dans CEI61215 et CEI61646", Value = "0", Min="0", Max="0.006", Unit="1/°C")]
        public double Mu { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Température d’équilibre thermique du module telle que définie dans CEI61215 et CEI61646", Value = "40", Min = "40", Max="90", Unit="°C")]
        public double NOCT { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Type de confinement thermique de la face arrière", Value = "0")]
        public Extensions.Enums.E_Coef_Confinement Type_Confinement { get; set; }

        [RentaRo_Group("Orientation considérée")]
        
        [DataMember]
        [RentaRo_Property(Title = "Azimut de l'orientation considérée (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Value = "0", Min = "0", Max = "360", Unit="°")]
        public double Alpha { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Inclinaison de l'orientation considérée de 0° (horizontale vers le haut) à  90° (verticale)", Value = "0", Min = "0", Max = "90", Unit="°")]
        public double Beta { get; set; }
        
        [DataMember]
        [RentaRo_Property(Title = "Surface ensoleillée du module en œuvre", Value = "0", Min="0", Unit="m2")]
        public double S { get; set; }

        /// <summary>
        /// Carries no DataMember, so data contract serialization of this DataContract type leaves
        /// it out. The constructor fills it with an empty collection, so it is not null unless a
        /// caller assigns null.
        /// </summary>
        public RT2012.Extensions.PlugOut.Data_Masque_Collection Masque_Collection { get; set; }

        public RT_Data_Capteur_PV()
        {
            Masque_Collection = new Data_Masque_Collection();
        }
    }
}
