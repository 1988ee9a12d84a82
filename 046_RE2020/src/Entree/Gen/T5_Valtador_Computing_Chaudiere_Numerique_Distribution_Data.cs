/*
 * Describes an intergroup hot-water distribution loop fed by digital boilers, for XML and RentaRo
 * use, exported under IData_Distribution_Intergroupe_ECS_Extension. Loop geometry, heat-loss and
 * circulator data sit beside boiler parameters that mirror those of the QB1 generator class. The
 * network type is fixed. The list of downstream group distributions is created by the constructor
 * and is never read from XML.
 */
using RentaRo;
using RE2020.Entree.IO_Base_Json;
using RE2020.Extensions;
using RE2020.Extensions.Bilan;
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using RE2020.Extensions.Enums;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    [Export(typeof(IData_Distribution_Intergroupe_ECS_Extension))]
    [XmlRoot("T5_Valtador_Computing_Chaudiere_Numerique_Distribution")]
    public class T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data :
        Data_Objet_Base
        ,IData_Distribution_Intergroupe_ECS_Extension
        
    {
        #region Constructeur
        /// <summary>
        /// Creating the list here lets code add to Dist_Second_ECS_Collection without a null check,
        /// including after XmlSerializer builds the object through this constructor.
        /// </summary>
        public T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data():base()
        {
            Dist_Second_ECS_Collection = new List<NORBEMEX_Data_Distribution_Groupe_ECS>();
        }
        #endregion
        #region Membres
        /// <summary>
        /// This is expression-bodied, so every instance reports Bouclage_Distributeur_AC and
        /// nothing is written to XML for it.
        /// </summary>
        [XmlIgnore]
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS => RT_Type_Reseau_ECS.Bouclage_Distributeur_AC;

        [RentaRo_Property(Title = "Indice de la generation", Min = "0", Max = "+infini", Unit = "-")]
        public int Id_Gen { get; set; } = 0;

        #region Paramètres de DESCRIPTION TECHNIQUE et CALCULS STATIQUES propres au type de fonctionnement du système 
        #region Réseaux bouclés longueur totale
        /// <summary>
        /// The loop length is split into heated and unheated parts, both in metres and at least 0.
        /// U_prim_e, in W/mK, is a per-metre coefficient for this length.
        /// </summary>
        [RentaRo_Property(Title = "Longueur totale du réseau de distribution intergroupe bouclé en volume chauffé", Value = "0", Min = "0", Unit = "m")]
        public double L_vc_prim_bcl_e { get; set; } = 0;
        [RentaRo_Property(Title = "Longueur totale du réseau de distribution intergroupe bouclé hors volume chauffé", Value = "0", Min = "0", Unit = "m")]
        public double L_hvc_prim_bcl_e { get; set; } = 0;
        #endregion
        #region Transfert thermique linéique
        [RentaRo_Property(Title = "Coefficient de transfert thermique linéique", Value = "0", Min = "0", Unit = "W/mK")]
        public double U_prim_e { get; set; } = 0;
        #endregion
        #region Circulateur Puissance absorbée
        /// <summary>
        /// new E_Type_Gestion_Circulateurs() yields the enum's zero value, the same result as
        /// leaving the property uninitialized.
        /// </summary>
        [RentaRo_Property(Title = "Type de gestion des circulateurs", Value = "0")]
        public E_Type_Gestion_Circulateurs Type_gest_circ_e { get; set; } = new E_Type_Gestion_Circulateurs();

        [RentaRo_Property(Title = "Puissance des circulateurs", Value = "0", Min = "0", Unit = "W")]
        public double P_circ_prim_e { get; set; } = 0;
        #endregion       
        #endregion
        #region Chaudière numérique
        [RentaRo_Property(Title = "Nombre de radiateurs numériques identiques", Min = "1", Value = "1")]
        public int Rdim { get; set; }
        [RentaRo_Property(Title = "Puissance électrique des auxiliaires dédiés à une chaudière numérique", Value = "0", Min = "0.0", Unit = "W")]
        public double Paux_chaudiere { get; set; } = 0.0;
        /// <summary>
        /// Pnom_chaudiere is in kW while Paux_chaudiere is in W, so combining them needs a factor
        /// of 1000.
        /// </summary>
        [RentaRo_Property(Title = "Puissance thermique nominale d'une chaudière numérique", Value = "0", Min = "0.0", Unit = "kW")]
        public double Pnom_chaudiere { get; set; } = 0.0;
        [RentaRo_Property(Title = "Température de la source aval maximale pour fournir Pnom_chaudiere", Value = "0", Min = "0.0", Max = "100.0", Unit = "°C")]
        public double Theta_max_Pmax { get; set; } = 0.0;
        [RentaRo_Property(Title = "Température de la source aval maximale de fonctionnement de la chaudière numérique QB-1", Value = "0", Min = "0.0", Max = "100.0", Unit = "°C")]
        public double Theta_max { get; set; } = 0.0;
        /// <summary>
        /// A Max of 0 keeps this slope at or below zero, while the intercept Beta_Pfou has a Min of
        /// 0.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient directeur de la fonction de perte de puissance en fonction de Theta_Aval", Value = "0.0", Max = "0.0", Unit = "W/°C")]
        public double Alpha_Pfou { get; set; } = 0.0;
        [RentaRo_Property(Title = "Ordonnée à l'origine de la fonction de perte de puissance en fonction de Theta_Aval", Value = "0.0", Min = "0.0", Unit = "W/°C")]
        public double Beta_Pfou { get; set; } = 0.0;
        #endregion
        /// <summary>
        /// Id_PCAD and the collection below are XmlIgnore, so they hold only what code assigns
        /// after loading.
        /// </summary>
        [XmlIgnore]
        public int Id_PCAD { get ; set ; }
        [XmlIgnore]
        public List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get ; set ; }
        #endregion
    }
}
