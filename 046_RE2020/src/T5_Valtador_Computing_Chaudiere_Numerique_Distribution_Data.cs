/*
 * Describes the looped intergroup hot-water distribution of a digital boiler setup, together with
 * the boiler's own ratings, serialized under the
 * T5_Valtador_Computing_Chaudiere_Numerique_Distribution root. The network type is fixed to a
 * loop. Id_PCAD and the secondary network list are XmlIgnore, so only pipe lengths, heat loss,
 * circulator settings and boiler figures are stored.
 */
using RE2020.GARTARADecoration;
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020
{
    [XmlRoot("T5_Valtador_Computing_Chaudiere_Numerique_Distribution")]
    public class T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data : Data_Objet_Base, IData_Distribution_Intergroupe_ECS_Extension, IRT_Data_Distribution_Intergroupe_ECS, NORBEMEX_Data_Distribution_Intergroupe_ECS, IData_Extension
    {

        public T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data() : base()
        {
            // Created empty here; being XmlIgnore, it is never filled from XML, so its contents
            // come from code at run time.
            Dist_Second_ECS_Collection = new List<NORBEMEX_Data_Distribution_Groupe_ECS>();
        }

        #region Code

        [XmlIgnore]
        public int Id_PCAD { get; set; }
        /// <summary>
        /// Always Boucle, matching the looped lengths below.
        /// </summary>
        [XmlIgnore]
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS => RT_Type_Reseau_ECS.Boucle;
        [XmlIgnore]
        public List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get; set; }

        #endregion

        #region Groupe 0 et 1

        [RentaRo_Property(Title = "Indice de la generation", Unit = "-", Min = "0", Max = "+infini")]
        public int Id_Gen { get; set; }

        /// <summary>
        /// The two lengths split the loop between heated and unheated volume, and both default to 0
        /// metres; U_prim_e below is in W/mK.
        /// </summary>
        [RentaRo_Property(Title = "Longueur totale du réseau de distribution intergroupe bouclé en volume chauffé",
            Unit = "m", Value = "0", Min = "0")]
        public double L_vc_prim_bcl_e { get; set; }

        [RentaRo_Property(Title = "Longueur totale du réseau de distribution intergroupe bouclé hors volume chauffé",
            Unit = "m", Value = "0", Min = "0")]
        public double L_hvc_prim_bcl_e { get; set; }

        [RentaRo_Property(Title = "Coefficient de transfert thermique linéique",
            Unit = "W/mK", Value = "0", Min = "0")]
        public double U_prim_e { get; set; }

        [RentaRo_Property(Title = "Type de gestion des circulateurs",
            Value = "0")]
        public E_Type_Gestion_Circulateurs Type_gest_circ_e { get; set; }

        [RentaRo_Property(Title = "Puissance des circulateurs",
            Unit = "W", Value = "0", Min = "0")]
        public double P_circ_prim_e { get; set; }

        #endregion

        #region Code

        /// <summary>
        /// Count of identical digital units, at least 1; settable and serialized.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de radiateurs numériques identiques",
            Value = "1", Min = "1")]
        public int Rdim { get; set; }

        [RentaRo_Property(Title = "Puissance électrique des auxiliaires dédiés à une chaudière numérique",
            Unit = "W", Value = "0", Min = "0.0")]
        public double Paux_chaudiere { get; set; }

        [RentaRo_Property(Title = "Puissance thermique nominale d'une chaudière numérique",
            Unit = "kW", Value = "0", Min = "0.0")]
        public double Pnom_chaudiere { get; set; }

        /// <summary>
        /// Both temperature limits, this one and Theta_max, are bounded 0 to 100 by their
        /// attributes.
        /// </summary>
        [RentaRo_Property(Title = "Température de la source aval maximale pour fournir Pnom_chaudiere",
            Unit = "°C", Value = "0", Min = "0.0", Max = "100.0")]
        public double Theta_max_Pmax { get; set; }

        [RentaRo_Property(Title = "Température de la source aval maximale de fonctionnement de la chaudière numérique QB-1",
            Unit = "°C", Value = "0", Min = "0.0", Max = "100.0")]
        public double Theta_max { get; set; }

        /// <summary>
        /// The range allows only zero or negative slopes, while Beta_Pfou below allows only zero or
        /// positive intercepts.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient directeur de la fonction de perte de puissance en fonction de Theta_Aval",
            Unit = "W/°C", Value = "0.0", Max = "0.0")]
        public double Alpha_Pfou { get; set; }

        [RentaRo_Property(Title = "Ordonnée à l'origine de la fonction de perte de puissance en fonction de Theta_Aval",
            Unit = "W/°C", Value = "0.0", Min = "0.0")]
        public double Beta_Pfou { get; set; }

        #endregion
    }
}
