/*
 * Defines the backup source variants for RT_Data_Source_Ballon: an abstract appoint base with
 * three concrete kinds (combustion, Joule effect, supply network), plus an empty abstract base
 * class. Each concrete class builds one specific generator object in its constructor and stores it
 * in the inherited field m_generateur. Every property then reads and writes straight through to
 * that generator, so the source object holds no values of its own. DataMember attributes expose
 * the properties to serialization, and RentaRo_Property and RentaRo_Group attributes carry the
 * title, unit, default, bounds and grouping shown for each input. Export attributes register all
 * three concrete classes under IRT_Data_Source_Ballon_Appoint for MEF composition.
 */
using System;
using COMETH.Extensions.Enums;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Enums;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Declares no members. It only ties RT_Data_Source_Ballon to IRT_Data_Source_Ballon_Appoint,
    /// so the three concrete classes below share one base type and the contract they are exported
    /// under. AutoDual makes COM clients see a dual interface built from the public members.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Appoint")]
    public abstract class RT_Data_Source_Ballon_Appoint : RT_Data_Source_Ballon, IRT_Data_Source_Ballon_Appoint
    {
    }
    /// <summary>
    /// AutoDual and ProgId make the class creatable and scriptable through COM. XmlRoot fixes the
    /// root element name that XmlSerializer uses. Export lets a MEF container find it as one of the
    /// IRT_Data_Source_Ballon_Appoint implementations.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Appoint_Combustion")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Appoint_Combustion))]
    [XmlRoot("Source_Ballon_Appoint_Combustion")]
    [Export(typeof(IRT_Data_Source_Ballon_Appoint))]
    public class RT_Data_Source_Ballon_Appoint_Combustion : RT_Data_Source_Ballon_Appoint
    {
        /// <summary>
        /// The constructor must fill m_generateur before any property is touched. Every getter and
        /// setter below dereferences M_Generateur, so a missing generator would make each of them
        /// throw NullReferenceException.
        /// </summary>
        public RT_Data_Source_Ballon_Appoint_Combustion()
        {
            // Stores the generator in the base-class field rather than a typed local field. Shared
            // base code can then reach it without knowing the concrete generator type.
            m_generateur = new RT_Data_Generateur_Combustion();
        }

        #region PROPRIETES

        /// <summary>
        /// Typed view of the inherited m_generateur field; it is read-only, so the generator is
        /// replaced only by assigning the field itself.
        /// </summary>
        public RT_Data_Generateur_Combustion M_Generateur
        {
            get
            {
                // The cast uses `as`, so it yields null rather than throwing if m_generateur holds
                // another generator type. The forwarding properties would then fail on their first
                // access.
                return m_generateur as RT_Data_Generateur_Combustion;
            }
        }

        /// <summary>
        /// Categorie
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Catégorie du générateur", Value = "0")]
        public virtual E_Mode_Generateur_Combustion Generateur
        {
            get
            {
                // Reads pass straight to the generator with no local copy. A value set through
                // another reference to the same generator shows up here immediately.
                return M_Generateur.Generateur;
            }
            set
            {
                // The value is stored unchanged. This setter does no range or consistency check of
                // its own, and the RentaRo_Property values are only attribute metadata.
                M_Generateur.Generateur = value;
            }

        }

        /// <summary>
        /// Ventilation du générateur
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Propriétés de la ventilation du générateur", Value = "0")]
        public E_Ventilation_Generateur_Combustion Ventilation
        {
            get
            {
                return M_Generateur.Ventilation;
            }
            set
            {
                M_Generateur.Ventilation = value;
            }

        }


        /// <summary>
        /// Mode d’évacuation des produits de combustion
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Type d'évacuation des fumées", Value = "0")]
        public E_Evac_Fumee Evac_Fumee
        {
            get
            {
                return M_Generateur.Evac_Fumee;
            }
            set
            {
                M_Generateur.Evac_Fumee = value;
            }

        }

        /// <summary>
        /// Type de combustible pour les générateurs gaz
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz
        {
            get
            {
                return M_Generateur.Combustible_Gaz;
            }
            set
            {
                M_Generateur.Combustible_Gaz = value;
            }

        }

        /// <summary>
        /// Service du générateur
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public virtual RT_Id_FouGen_Mode1 Id_Fou_Gen_1
        {
            // Id_Fou_Gen_1, Id_Fou_Gen_4 and Id_Fou_Gen_5 use three different types for the same
            // title "Service du générateur". Each one writes its own member on the generator.
            // Setting one of them here does not change the other two.
            get
            {
                return M_Generateur.Id_Fou_Gen_1;
            }
            set
            {
                M_Generateur.Id_Fou_Gen_1 = value;
            }

        }
        /// <summary>
        /// Service du générateur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public E_Id_FouGen_Mode4 Id_Fou_Gen_4
        {
            // Not virtual, unlike Id_Fou_Gen_1 and Id_Fou_Gen_5, so a derived class cannot
            // override it.
            get
            {
                return M_Generateur.Id_Fou_Gen_4;
            }
            set
            {
                M_Generateur.Id_Fou_Gen_4 = value;
            }

        }
        /// <summary>
        /// Service du générateur
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "3")]
        public virtual E_Id_FouGen_Mode5 Id_Fou_Gen_5
        {
            get
            {
                return M_Generateur.Id_Fou_Gen_5;
            }
            set
            {
                M_Generateur.Id_Fou_Gen_5 = value;
            }

        }

        /// <summary>
        /// Rang de priorité  si id_fougen = 1
        /// </summary>
        /// 
        [RentaRo_Group("Gestion")]
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            // The attribute gives a default of 1 and a minimum of 1, but the setter passes any int
            // through, including 0 or negative values. Any lower bound has to come from the UI or
            // the generator.
            get
            {
                return M_Generateur.Idpriorite_Ch;
            }
            set
            {
                M_Generateur.Idpriorite_Ch = value;
            }

        }
        /// <summary>
        /// Rang de priorité  si id_fougen = 3 ou 6
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            // Works the same way as Idpriorite_Ch but for the Ecs ranking. Both indices are kept
            // side by side on the generator, whichever one the service setting makes relevant.
            get
            {
                return M_Generateur.Idpriorite_Ecs;
            }
            set
            {
                M_Generateur.Idpriorite_Ecs = value;
            }

        }

        /// <summary>
        /// nombres de générateurs
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // Overrides the base Rdim so that the count of identical generators is held on the
            // combustion generator itself, not on the source object. The attribute default and
            // minimum are both 1.
            get
            {
                return M_Generateur.Rdim;
            }
            set
            {
                M_Generateur.Rdim = value;
            }

        }


        /// <summary>
        /// Température minimale de fonctionnement
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de température minimale de fonctionnement", Value = "1")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Theta_Min
        {
            // This status enum sits next to Theta_Fonc_Min and records how that temperature was
            // obtained. The two are set separately, and nothing here keeps them in step.
            get
            {
                return M_Generateur.Valeur_Mesuree_Defaut_Theta_Min;
            }
            set
            {
                M_Generateur.Valeur_Mesuree_Defaut_Theta_Min = value;
            }

        }
        /// <summary>
        /// Temperature de fonctionnement minimale
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Température minimale de fonctionnement", Unit = "°C", Value = "20", Min = "20", Max = "100")]
        public double Theta_Fonc_Min
        {
            // The attribute bounds the temperature from 20 to 100 °C with a default of 20. As an
            // example, a value of 15 passed in code is still stored as 15, because only the
            // metadata carries the limits.
            get
            {
                return M_Generateur.Theta_Fonc_Min;
            }
            set
            {
                M_Generateur.Theta_Fonc_Min = value;
            }

        }

        /// <summary>
        /// BT : Classe de chaudière au bois (non transmis en BD0) 
        /// </summary>
        /// 
        [RentaRo_Group("Performances du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut)", Value = "1")]
        public E_Classe_Chaudiere_Bois Class_Chaud_Bois
        {
            // This is the first property in the "Performances du générateur" group. The group
            // attribute sits on this property only, and the following properties carry none until
            // the next group attribute.
            get
            {
                return M_Generateur.Class_Chaud_Bois;
            }
            set
            {
                M_Generateur.Class_Chaud_Bois = value;
            }

        }

        /// <summary>
        /// puissance fournie en fonctionnement nominal
        /// </summary>
        ///  
        [DataMember]
        [RentaRo_Property(Title = "Puissance fournie en fonctionnement nominal", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_gen
        {
            get
            {
                // The value is in kW with a minimum of 0. It is forwarded as a raw double, so NaN
                // or negative values reach the generator unchanged.
                return M_Generateur.Pn_gen;
            }
            set
            {
                M_Generateur.Pn_gen = value;
            }

        }

        /// <summary>
        /// type valeur rendement à puissance nomianle
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à la puissance nominale", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_pn
        {
            // Status of the R_pn figure. The Valeur_Certifiee_Defaut_* and Valeur_Mesuree_Defaut_*
            // properties in this class each pair with the value property that follows them.
            get
            {
                return M_Generateur.Valeur_Certifiee_Defaut_R_pn;
            }
            set
            {
                M_Generateur.Valeur_Certifiee_Defaut_R_pn = value;
            }

        }

        /// <summary>
        /// Rendement à puissance nomianle
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance nominale", Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_pn
        {
            // The value is a percentage bounded from 0 to 150 in the metadata, so figures above
            // 100 are allowed by the declared range. For example, 104.5 is a valid entry.
            get
            {
                return M_Generateur.R_pn;
            }
            set
            {
                M_Generateur.R_pn = value;
            }

        }
        /// <summary>
        /// puissance disponible à mi-charge 
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Puissance utile intermédiaire utile du générateur", Unit = "kW", Value = "0", Min = "0")]
        public double Pint
        {
            // The unit is kW, and this is the intermediate-load power. Pint,
            // Valeur_Certifiee_Defaut_R_Pint and R_Pint describe the part-load point in the same
            // way that Pn_gen and R_pn describe the nominal one.
            get
            {
                return M_Generateur.Pint;
            }
            set
            {
                M_Generateur.Pint = value;
            }

        }

        /// <summary>
        /// type valeur rendement à puissance intermediaire
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à puissance intermédiaire", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_Pint
        {
            get
            {
                return M_Generateur.Valeur_Certifiee_Defaut_R_Pint;
            }
            set
            {
                M_Generateur.Valeur_Certifiee_Defaut_R_Pint = value;
            }

        }

        /// <summary>
        /// Rendement à puissance intermediaire
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance intermédiaire", Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_Pint
        {
            // Uses the same 0 to 150 percent metadata as R_pn and stores the value unchanged.
            get
            {
                return M_Generateur.R_Pint;
            }
            set
            {
                M_Generateur.R_Pint = value;
            }

        }

        /// <summary>
        /// statut des pertes à l'arrêt
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée des pertes à l'arrêt", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_po_30
        {
            get
            {
                return M_Generateur.Valeur_Mesuree_Defaut_Q_po_30;
            }
            set
            {
                M_Generateur.Valeur_Mesuree_Defaut_Q_po_30 = value;
            }

        }

        /// <summary>
        /// pertes à l'arrêt
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Pertes à l'arrêt mesurées par défaut", Unit = "W", Value = "0", Min = "0")]
        public double Q_po_30
        {
            // The unit is W, not kW like the power fields above. Callers must not mix the two
            // scales when filling these values.
            get
            {
                return M_Generateur.Q_po_30;
            }
            set
            {
                M_Generateur.Q_po_30 = value;
            }

        }


        /// <summary>
        /// Mode d’alimentation de la chaudière bois
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Type de chaudière bois", Value = "1")]
        public E_Chargement_Chaudiere_Bois Chargement_Chaudiere_Bois
        {
            // Chargement_Chaudiere_Bois, Alim_Chaudiere_Bois and TypeCombustibleBois are separate
            // members on the generator. Each is set independently.
            get
            {
                return M_Generateur.Chargement_Chaudiere_Bois;
            }
            set
            {
                M_Generateur.Chargement_Chaudiere_Bois = value;
            }

        }


        /// <summary>
        /// isolation de l'accumulateur du générateur
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Type d'accumulateur gaz", Value = "1")]
        public E_Accumulateur_Gaz Accumulateur_Gaz
        {
            get
            {
                // Defaults to 1 in the metadata. Like every property here, it is stored on the
                // generator whether or not the selected fuel makes it relevant.
                return M_Generateur.Accumulateur_Gaz;
            }
            set
            {
                M_Generateur.Accumulateur_Gaz = value;
            }

        }

        /// <summary>
        /// Cons auxi chaud
        /// </summary>
        /// 
        [RentaRo_Group("Auxiliaires du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique à charge nulle", Unit = "W", Value = "0", Min = "0")]
        public double Q_veille
        {
            // Opens the "Auxiliaires du générateur" group. The value is the electrical standby
            // power in W, with a minimum of 0.
            get
            {
                return M_Generateur.Q_veille;
            }
            set
            {
                M_Generateur.Q_veille = value;
            }

        }

        /// <summary>
        /// conso à la puissance nominale
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de consommation électrique à la puissance nominale", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_aux_nom
        {
            get
            {
                return M_Generateur.Valeur_Mesuree_Defaut_Q_aux_nom;
            }
            set
            {
                M_Generateur.Valeur_Mesuree_Defaut_Q_aux_nom = value;
            }

        }

        /// <summary>
        /// conso à la puissance nominale
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "ModeConso électrique à la puissance nominale", Unit = "W", Value = "0", Min = "0")]
        public double Q_aux_nom
        {
            get
            {
                // The value is in W and pairs with the status held in
                // Valeur_Mesuree_Defaut_Q_aux_nom just above.
                return M_Generateur.Q_aux_nom;
            }
            set
            {
                M_Generateur.Q_aux_nom = value;
            }

        }


        /// <summary>
        /// BT : Mode d’alimentation de la chaudière bois
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Type d'alimentation de chaudière bois", Value = "1")]
        public E_Chaudiere_Bois Alim_Chaudiere_Bois
        {
            get
            {
                return M_Generateur.Alim_Chaudiere_Bois;
            }
            set
            {
                M_Generateur.Alim_Chaudiere_Bois = value;
            }

        }

        /// <summary>
        /// BT : Alim chaudiere combustible principal
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible bois principal (0 - Sans objet, 1 - Bois granulés, 2 - Bois bûches, 3 - Bois plaquettes)", Unit = "-", Value = "0")]
        public RT_TypesCombustiblesBois TypeCombustibleBois
        {
            get
            {
                // The title lists the codes 0 to 3 for this type. The getter and setter convert
                // nothing and pass the RT_TypesCombustiblesBois value as is.
                return M_Generateur.TypeCombustibleBois;
            }
            set
            {
                M_Generateur.TypeCombustibleBois = value;
            }

        }


        /// <summary>
        /// ventilateur côté émission
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Ventilateur côté émission", Value = "1")]
        public E_Ventil_Emission Ventil_Emission
        {
            get
            {
                // Defaults to 1. This is the last property of the auxiliaries group before the
                // cogeneration region begins.
                return M_Generateur.Ventil_Emission;
            }
            set
            {
                M_Generateur.Ventil_Emission = value;
            }

        }


        #region PROPRIETES_COGENERATION

        /// <summary>
		///  présence d'un module de cogénération
		/// </summary>
        [RentaRo_Group("Module de cogénération")]
        [DataMember]
        [RentaRo_Property(Title = "Y-a-t'il un module de cogénération ?", Value = "0")]
        public RT_Oui_Non Is_Cogeneration
        {
            // Opens the "Module de cogénération" group. This yes/no flag sits beside the four
            // cogeneration figures below, but nothing here clears or ignores them when it is set
            // to no.
            get
            {
                return M_Generateur.Is_Cogeneration;
            }
            set
            {
                M_Generateur.Is_Cogeneration = value;
            }

        }

        /// <summary>
        /// id app coge inte : cogé avec appoint séparé ou intégré
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Type d'apopoint d'un cogénérateur", Value = "0")]
        public E_Cogeneration_Appoint_Separe_Integre Id_app_inte
        {
            get
            {
                // Forwarded unchanged to the generator's Id_app_inte member.
                return M_Generateur.Id_app_inte;
            }
            set
            {
                M_Generateur.Id_app_inte = value;
            }

        }

        /// <summary>
        /// Puissance nominale thermique en KW du module de cogénération (hors appoint intégré)
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale du module de cogénération (hors appoint intégré)", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_th_coge
        {
            get
            {
                // The value is in kW and its title excludes any integrated backup. The generator's
                // Pn_gen is a separate member, and the two are not added together here.
                return M_Generateur.Pn_th_coge;
            }
            set
            {
                M_Generateur.Pn_th_coge = value;
            }

        }

        /// <summary>
        ///  puissance électrique nominale produite
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique produite nominale", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_Prelec
        {
            get
            {
                // Electrical output in kW, kept apart from the thermal Pn_th_coge.
                return M_Generateur.Pn_Prelec;
            }
            set
            {
                M_Generateur.Pn_Prelec = value;
            }

        }

        /// <summary>
        ///  rendement de production électrique dans le cas d'un cycle de 30 minutes
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de la production électrique pour un cycle de 30 mn", Unit = "%", Value = "0", Min = "0", Max = "100")]
        public double R_Prelec
        {
            get
            {
                // A percentage capped at 100 in the metadata, unlike the 150 limit on R_pn and
                // R_Pint.
                return M_Generateur.R_Prelec;
            }
            set
            {
                M_Generateur.R_Prelec = value;
            }
        }

        /// <summary>
        ///  temps nécessaire pour atteindre le régime stationnaire de fonctionnement dans le cas d'une cycle de 30 minutes
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Temps nécessaire pour atteindre le régime stationnaire de production électrique", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public double R_activ_Prelec
        {
            get
            {
                // The unit is "-" with metadata bounds of 0 and 1, so this is a fraction. For
                // example, 0.25 of the 30-minute cycle is a valid entry.
                return M_Generateur.R_activ_Prelec;
            }
            set
            {
                M_Generateur.R_activ_Prelec = value;
            }

        }


        #endregion

        #endregion
    }
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Appoint_Effet_Joule")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Appoint_Effet_Joule))]
    [XmlRoot("Source_Ballon_Appoint_Effet_Joule")]
    [Export(typeof(IRT_Data_Source_Ballon_Appoint))]
    public class RT_Data_Source_Ballon_Appoint_Effet_Joule : RT_Data_Source_Ballon_Appoint
    {
        /// <summary>
        /// As with the combustion variant, the generator has to exist before any property is used,
        /// because every accessor below goes through M_Generateur.
        /// </summary>
        public RT_Data_Source_Ballon_Appoint_Effet_Joule()
        {
            m_generateur = new RT_Data_Generateur_Effet_Joule();
        }

        #region PROPRIETES

        public RT_Data_Generateur_Effet_Joule M_Generateur
        {
            get
            {
                // The `as` cast returns null if m_generateur holds something other than
                // RT_Data_Generateur_Effet_Joule, and the forwarding properties would then throw.
                return m_generateur as RT_Data_Generateur_Effet_Joule;
            }
        }

        /// <summary>
        /// Puissance maximale
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Puissance maximale du générateur électrique", Unit = "kW", Value = "0", Min = "0")]
        public double Pmax
        {
            get
            {
                // Maximum power in kW with a minimum of 0. This variant takes a maximum power
                // where the combustion variant takes Pn_gen.
                return M_Generateur.Pmax;
            }
            set
            {
                M_Generateur.Pmax = value;
            }

        }


        /// <summary>
        /// nbre générateur similaires
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Unit = "-", Value = "1", Min = "1")]
        public override int Rdim
        {
            // Overrides the base Rdim so that the count lives on the Joule generator. The metadata
            // default and minimum are 1, and the unit is "-".
            get
            {
                return M_Generateur.Rdim;
            }
            set
            {
                M_Generateur.Rdim = value;
            }

        }

        /// <summary>
        /// Rang de priorité  si id_fougen = 1
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Unit = "-", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get
            {
                // The same pass-through priority index as in the combustion variant, but stored on
                // the Joule generator.
                return M_Generateur.Idpriorite_Ch;
            }
            set
            {
                M_Generateur.Idpriorite_Ch = value;
            }

        }
        /// <summary>
        /// Rang de priorité  si id_fougen = 3 ou 6
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get
            {
                return M_Generateur.Idpriorite_Ecs;
            }
            set
            {
                M_Generateur.Idpriorite_Ecs = value;
            }

        }
        /// <summary>
        /// Fonction du générateur
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Fonction du générateur", Value = "1")]
        public E_Id_FouGen_Mode10 Id_Fou_Gen
        {
            get
            {
                // Unlike the combustion variant's three service properties, this one uses a single
                // Mode10 enum for the generator's function, with a default of 1.
                return M_Generateur.Id_Fou_Gen;
            }
            set
            {
                M_Generateur.Id_Fou_Gen = value;
            }

        }
        #endregion
    }
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Appoint_Reseau_Fourniture")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Appoint_Reseau_Fourniture))]
    [XmlRoot("Source_Ballon_Appoint_Reseau_Fourniture")]
    [Export(typeof(IRT_Data_Source_Ballon_Appoint))]
    public class RT_Data_Source_Ballon_Appoint_Reseau_Fourniture : RT_Data_Source_Ballon_Appoint
    {
        /// <summary>
        /// Creates the network generator and then gives it a network kind. Both steps must stay in
        /// this order, because M_Generateur reads m_generateur and would be null before the
        /// assignment.
        /// </summary>
        public RT_Data_Source_Ballon_Appoint_Reseau_Fourniture()
        {
            m_generateur = new RT_Data_Generateur_Reseau_Fourniture();
            // No property in this class exposes Reseau. Every instance built through this
            // constructor therefore starts as reseau_de_chaleur, and only code that reaches the
            // generator directly can change it.
            M_Generateur.Reseau = E_Reseau_Urbain.reseau_de_chaleur;
        }

        #region PROPRIETES

        /// <summary>
        /// Private here, while the other two variants expose M_Generateur publicly. Outside code
        /// reaches this generator only through the forwarding properties below.
        /// </summary>
        private RT_Data_Generateur_Reseau_Fourniture M_Generateur
        {
            get
            {
                return m_generateur as RT_Data_Generateur_Reseau_Fourniture;
            }
        }

        /// <summary>
        /// Fonction du générateur
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Fonction du réseau de fourniture", Value = "0")]
        public virtual E_Id_FouGen_Mod3 Id_Fou_Gen
        {
            get
            {
                // The default is 0 here, while the Joule and combustion variants use 1 for their
                // function or service properties.
                return M_Generateur.Id_Fou_Gen;
            }
            set
            {
                M_Generateur.Id_Fou_Gen = value;
            }

        }


        /// <summary>
        /// Rang de priorité  si id_fougen = 1
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public virtual int Idpriorite_Ch
        {
            get
            {
                // Virtual, so a derived class can override it. It still forwards to the network
                // generator's Idpriorite_Ch.
                return M_Generateur.Idpriorite_Ch;
            }
            set
            {
                M_Generateur.Idpriorite_Ch = value;
            }

        }

        /// <summary>
        /// Rang de priorité  si id_fougen = 3 ou 6
        /// </summary>
        /// 
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public virtual int Idpriorite_Ecs
        {
            get
            {
                return M_Generateur.Idpriorite_Ecs;
            }
            set
            {
                M_Generateur.Idpriorite_Ecs = value;
            }

        }



        /// <summary>
        /// nbre generateurs similaires
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get
            {
                // Overrides the base Rdim so that the number of identical networks or substations
                // is held on the network generator, with a default and minimum of 1.
                return M_Generateur.Rdim;
            }
            set
            {
                M_Generateur.Rdim = value;
            }

        }

        /// <summary>
        /// puissance d'echange de la station de transfert ou du bouclage
        /// </summary>
        [RentaRo_Group("Caractéristiques")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance d'échange de la sous-station dans les conditions nominales", Unit = "kW", Value = "0", Min = "0")]
        public virtual double P_Ess
        {
            get
            {
                // Opens the "Caractéristiques" group. The value is the substation exchange power
                // in kW under nominal conditions, with a minimum of 0.
                return M_Generateur.P_Ess;
            }
            set
            {
                M_Generateur.P_Ess = value;
            }

        }

        /// <summary>
        /// reseau de chaleur si le reseau est indique
        /// </summary>
        ///  
        [DataMember]
        [RentaRo_Property(Title = "Type du réseau de chaleur", Value = "0")]
        public virtual E_Reseau_Chaleur Reseau_Chaleur
        {
            get
            {
                // The heat network type, forwarded unchanged. It is distinct from the Reseau value
                // set in the constructor, and the two are not synchronized here.
                return M_Generateur.Reseau_Chaleur;
            }
            set
            {
                M_Generateur.Reseau_Chaleur = value;
            }

        }

        /// <summary>
        /// isolation du réseau de chaleur
        /// </summary>
        ///  
        [DataMember]
        [RentaRo_Property(Title = "Type d'isolation du réseau de chaleur", Value = "1")]
        public virtual E_Isolation_Reseau_Urbain Isolation_Du_Reseau
        {
            get
            {
                // The insulation kind defaults to 1 and is forwarded unchanged.
                return M_Generateur.Isolation_Du_Reseau;
            }
            set
            {
                M_Generateur.Isolation_Du_Reseau = value;
            }

        }

        /// <summary>
        /// Internal and get-only, with no DataMember, so the value is not serialized or shown as an
        /// input. It only lets code in this assembly read a figure the generator provides.
        /// </summary>
        internal double B_ss
        {
            get
            {
                return M_Generateur.B_ss;
            }
        }

        /// <summary>
        /// Like B_ss, this is a read-only internal pass-through to a value held by the generator.
        /// </summary>
        internal double D_ss
        {
            get
            {
                return M_Generateur.D_ss;
            }
        }

        /// <summary>
        /// This is the third read-only internal pass-through. Nothing in this class sets it, so its
        /// value depends entirely on the generator.
        /// </summary>
        internal double Theta_prs
        {
            get
            {
                return M_Generateur.Theta_prs;
            }
        }

        #endregion
    }

    /// <summary>
    /// This is the abstract counterpart of RT_Data_Source_Ballon_Appoint for the
    /// IRT_Data_Source_Ballon_Base contract. It declares no members, so all of its behavior comes
    /// from RT_Data_Source_Ballon.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Base")]
    public abstract class RT_Data_Source_Ballon_Base : RT_Data_Source_Ballon, IRT_Data_Source_Ballon_Base
    {
    }
}
