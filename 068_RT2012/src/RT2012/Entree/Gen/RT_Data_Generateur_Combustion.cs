/*
 * Holds the input data for a combustion generator as a flat set of auto-properties with no logic
 * of its own: category, ventilation, flue type, gas fuel, the service it provides, priorities,
 * minimum operating temperature, rated outputs and efficiencies, standby losses, auxiliary
 * consumption, an optional cogeneration module and wood fuel type. Every property carries
 * DataMember for data-contract serialization and a RentaRo_PropertyAttribute giving its title, its
 * default text and, where set, its unit and bounds. The class derives from RT_Data_Generateur and
 * implements IRT_Data_Generateur_Instantane, like the other instantaneous generator types in this
 * folder.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.Runtime.InteropServices;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// AutoDual and the ProgId expose the class to COM under its full type name, while XmlRoot
    /// makes XmlSerializer write it as a Generateur_Combustion element.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Combustion"), DataContract, KnownType(typeof(RT_Data_Generateur_Combustion)), XmlRoot("Generateur_Combustion")]
    public class RT_Data_Generateur_Combustion : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {
        #region "Constructeur"
        public RT_Data_Generateur_Combustion() { }
        ~RT_Data_Generateur_Combustion() { }
        #endregion

        #region "Général"
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Catégorie du générateur", Value = "0")]
        public virtual E_Mode_Generateur_Combustion Generateur { get; set; }

        /// <summary>
        /// Overrides the base Rdim as a plain auto-property, so the setter stores any int,
        /// including zero or negatives; the Min of 1 exists only in the attribute metadata and
        /// nothing here checks it.
        /// </summary>
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Propriétés de la ventilation du générateur", Value = "0")]
        public E_Ventilation_Generateur_Combustion Ventilation { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Type d'évacuation des fumées", Value = "0")]
        public E_Evac_Fumee Evac_Fumee { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz { get; set; }

        /// <summary>
        /// Three service properties follow, each typed for a different mode and each with its own
        /// default text (1, 1 and 3); they are stored independently and none of them is derived
        /// from Generateur here.
        /// </summary>
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Service du générateur", Value = "1")]
        public virtual RT_Id_FouGen_Mode1 Id_Fou_Gen_1 { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Service du générateur", Value = "1")]
        public E_Id_FouGen_Mode4 Id_Fou_Gen_4 { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Service du générateur", Value = "3")]
        public virtual E_Id_FouGen_Mode5 Id_Fou_Gen_5 { get; set; }

        #region "Gestion"
        /// <summary>
        /// RentaRo_Group is placed only on the first property of each region, here Gestion, and is
        /// not repeated on the properties that follow it.
        /// </summary>
        [RentaRo_Group("Gestion"), DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get; set; }
        #endregion

        #region "Fonctionnement Minimale"
        
        /// <summary>
        /// Several values, such as this temperature, R_pn, R_Pint, Q_po_30 and Q_aux_nom, sit
        /// directly after a status property of a Valeur_..._Defaut enum type; the two are stored
        /// side by side and nothing in this class ties the status to the value.
        /// </summary>
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Statut de la donnée de température minimale de fonctionnement", Value = "1")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Theta_Min { get; set; }

        /// <summary>
        /// Bounded 20 to 100 °C in its metadata, with the default text equal to the lower bound.
        /// </summary>
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Température minimale de fonctionnement", Unit = "°C", Value = "20", Min = "20", Max = "100")]
        public double Theta_Fonc_Min { get; set; }
        #endregion
        #endregion

        #region "spécifique pour certains générateurs"
        #region "Performances du générateur"
        [RentaRo_Group("Performances du générateur"), DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut)", Value = "1")]
        public E_Classe_Chaudiere_Bois Class_Chaud_Bois { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Puissance fournie en fonctionnement nominal", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_gen { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Statut de la donnée de rendement PCI à la puissance nominale", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_pn { get; set; }

        /// <summary>
        /// R_pn and R_Pint are percentages whose metadata allows up to 150, above the 100 cap set
        /// on R_Prelec here and on Eta_H_sys_N in the stove-insert class.
        /// </summary>
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Rendement PCI à puissance nominale", Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_pn { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Puissance utile intermédiaire utile du générateur", Unit = "kW", Value = "0", Min = "0")]
        public double Pint { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Statut de la donnée de rendement PCI à puissance intermédiaire", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_Pint { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Rendement PCI à puissance intermédiaire", Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_Pint { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Statut de la donnée des pertes à l'arrêt", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_po_30 { get; set; }

        /// <summary>
        /// Given in watts, unlike Pn_gen and Pint, which are in kilowatts, so any code combining
        /// them must convert units; Q_veille and Q_aux_nom below are in watts as well.
        /// </summary>
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Pertes à l'arrêt mesurées par défaut", Unit = "W", Value = "0", Min = "0")]
        public double Q_po_30 { get; set; }
        #endregion

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Type de chaudière bois", Value = "1")]
        public E_Chargement_Chaudiere_Bois Chargement_Chaudiere_Bois { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Type d'accumulateur gaz", Value = "1")]
        public E_Accumulateur_Gaz Accumulateur_Gaz { get; set; }

        #region "Auxiliaires du générateur"
        [RentaRo_Group("Auxiliaires du générateur"), DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Puissance électrique à charge nulle", Unit = "W", Value = "0", Min = "0")]
        public double Q_veille { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Statut de la donnée de consommation électrique à la puissance nominale", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_aux_nom { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "ModeConso électrique à la puissance nominale", Unit = "W", Value = "0", Min = "0")]
        public double Q_aux_nom { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Type d'alimentation de chaudière bois", Value = "1")]
        public E_Chaudiere_Bois Alim_Chaudiere_Bois { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Ventilateur côté émission", Value = "1")]
        public E_Ventil_Emission Ventil_Emission { get; set; }
        #endregion

        #region "Module de cogénération"
        /// <summary>
        /// An RT_Oui_Non flag with default text 0; the cogeneration fields below are stored
        /// whatever its value, as no code here clears them or checks them against it.
        /// </summary>
        [RentaRo_Group("Module de cogénération"), DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Y-a-t'il un module de cogénération ?", Value = "0")]
        public RT_Oui_Non Is_Cogeneration { get; set; }

        /// <summary>
        /// Fully qualified because the file imports the RT2012 enum namespaces but not
        /// COMETH.Extensions.Enums.
        /// </summary>
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Type d'apopoint d'un cogénérateur", Value = "0")]
        public COMETH.Extensions.Enums.E_Cogeneration_Appoint_Separe_Integre Id_app_inte { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Puissance nominale du module de cogénération (hors appoint intégré)", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_th_coge { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Puissance électrique produite nominale", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_Prelec { get; set; }

        /// <summary>
        /// A percentage capped at 100, whereas R_activ_Prelec below is marked dimensionless with
        /// bounds 0 to 1, so the two use different scales.
        /// </summary>
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Rendement de la production électrique pour un cycle de 30 mn", Unit = "%", Value = "0", Min = "0", Max = "100")]
        public double R_Prelec { get; set; }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Temps nécessaire pour atteindre le régime stationnaire de production électrique", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public double R_activ_Prelec { get; set; }
        #endregion

        /// <summary>
        /// The title lists the codes 0 to 3 for the wood fuel kinds, 0 being Sans objet; the
        /// stove-insert class declares the same property with the same codes.
        /// </summary>
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Type de combustible bois principal  (0 - Sans objet, 1 - Bois granulés, 2 - Bois bûches, 3 - Bois plaquettes)", Unit = "-", Value = "0")]
        public RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }
        #endregion
    }
}
