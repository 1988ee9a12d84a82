/*
 * Holds the inputs for the digital-boiler intergroup loop engine: network lengths and linear loss
 * coefficient, pump management and power, and the boiler count, power and temperature thresholds.
 * RentaRo_Property declares a title, unit, default and bounds for each input. XmlIgnore members
 * are not serialised. The engine reads these values through its pData cast on every Run.
 */
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace T5_Valtador_Computing_Chaudiere_Numerique_Distribution
{
    [Export(typeof(IData_Distribution_Intergroupe_ECS_Extension))]
    [XmlRoot("T5_Valtador_Computing_Chaudiere_Numerique_Distribution")]
    public class T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data : Data_Objet_Base, IData_Distribution_Intergroupe_ECS_Extension
    {
        //********************************************************
        // NORBEMEX_Data_Distribution_Intergroupe_ECS
        //********************************************************

        [XmlIgnore]
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { 
            // Fixed at Boucle and never stored in XML, so this data always describes a looped
            // network.
            get {
                return RT_Type_Reseau_ECS.Boucle;
            }
        }

        #region Générateur

        [RentaRo_Property(Title = "Indice de la generation", Unit = "-", Min = "0", Max = "+infini")]
        public int Id_Gen { get; set; }
        #endregion

        #region Distribution intergroupe primaire

        [RentaRo_Property(Title = "Longueur totale du réseau de distribution intergroupe bouclé en volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double L_vc_prim_bcl_e { get; set; }

        [RentaRo_Property(Title = "Longueur totale du réseau de distribution intergroupe bouclé hors volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double L_hvc_prim_bcl_e { get; set; }

        [RentaRo_Property(Title = "Coefficient de transfert thermique linéique", Unit = "W/mK", Value = "0", Min = "0")]
        public double U_prim_e { get; set; }

        /// <summary>
        /// With Arret_Circulateurs_En_Vacances the engine counts P_circ_prim_e only in switched-on
        /// hours; any other value counts it every hour.
        /// </summary>
        [RentaRo_Property(Title = "Type de gestion des circulateurs", Value = "0")]
        public E_Type_Gestion_Circulateurs Type_gest_circ_e { get; set; }

        [RentaRo_Property(Title = "Puissance des circulateurs", Unit = "W", Value = "0", Min = "0")]
        public double P_circ_prim_e { get; set; }
        #endregion

        #region Radiateur QB-1

        /// <summary>
        /// Minimum 1; the engine multiplies recovered power by this count in both powered bands.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de radiateurs numériques identiques", Value = "1", Min = "1")]
        public int Rdim { get; set; }

        [RentaRo_Property(Title = "Puissance électrique des auxiliaires dédiés à une chaudière numérique", Unit = "W", Value = "0", Min = "0.0")]
        public double Paux_chaudiere { get; set; }

        /// <summary>
        /// Given in kW, unlike the W used for the other powers; the engine multiplies it by 1000.
        /// </summary>
        [RentaRo_Property(Title = "Puissance thermique nominale d'une chaudière numérique", Unit = "kW", Value = "0", Min = "0.0")]
        public double Pnom_chaudiere { get; set; }

        /// <summary>
        /// If this exceeds Theta_max, the linear band between them is empty and recovered power
        /// drops straight from nominal to zero.
        /// </summary>
        [RentaRo_Property(Title = "Température de la source aval maximale pour fournir Pnom_chaudiere", Unit = "°C", Value = "0", Min = "0.0", Max = "100.0")]
        public double Theta_max_Pmax { get; set; }

        [RentaRo_Property(Title = "Température de la source aval maximale de fonctionnement de la chaudière numérique QB-1", Unit = "°C", Value = "0", Min = "0.0", Max = "100.0")]
        public double Theta_max { get; set; }
        /// <summary>
        /// Max 0, so the fitted power falls as loop temperature rises. Together with Beta_Pfou it
        /// gives one boiler's power in W: a slope of −50 and an intercept of 4000 give 1000 W at 60
        /// °C.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient directeur de la fonction de perte de puissance en fonction de Theta_Aval", Unit = "W/°C", Value = "0.0", Max = "0.0")]
        public double Alpha_Pfou { get; set; }
        [RentaRo_Property(Title = "Ordonnée à l'origine de la fonction de perte de puissance en fonction de Theta_Aval", Unit = "W/°C", Value = "0.0", Min = "0.0")]
        public double Beta_Pfou { get; set; }
        #endregion


        /// <summary>
        /// Not serialised; set at run time rather than read from input.
        /// </summary>
        [XmlIgnore]
        public int Id_PCAD { get; set; }
        [XmlIgnore]
        public List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get; set; }

        /// <summary>
        /// Starts with an empty list rather than null, so a newly built object can be enumerated at
        /// once.
        /// </summary>
        public T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data()
        {
            Dist_Second_ECS_Collection = new List<NORBEMEX_Data_Distribution_Groupe_ECS>();

        }
    }
}
