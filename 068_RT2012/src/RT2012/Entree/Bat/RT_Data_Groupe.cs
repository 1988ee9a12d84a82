/*
 * Holds the input data of one group: scalar values entered by the user, and the collections of
 * child objects that belong to it, such as opaque walls, thermal bridges, emitters, bays and
 * ventilation elements. Each scalar carries RentaRo_Property metadata (title, unit, default,
 * bounds) and may carry a RentaRo_Group heading, all read by the data framework; the class itself
 * only stores values. The constructor creates every child collection, while the two single objects
 * Inertie and Permeabilite stay null until assigned. Serialization is driven by attributes:
 * DataMember for the data contract, and XmlRoot and XmlArrayItem to name the XML elements of the
 * group and of its list items.
 */
using System;
using System.Xml.XPath;
using System.Xml.Linq;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;

using RentaRo;

using RT2012;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Entree.Ecl;
using RT2012.Entree.Emi;
using RT2012.Entree.Gen;
using RT2012.Entree.Ven;
using RT2012.Extensions.Interfaces_Extension.Enums;
using RT2012.Extensions.PlugOut;





namespace RT2012.Entree.Bat
{
    [ProgId("RT2012.Entree.Bat.RT_Data_Groupe"),
    ClassInterface(ClassInterfaceType.AutoDual), 
    DataContract, KnownType(typeof(RT_Data_Groupe)), XmlRoot("Groupe")]
    public class RT_Data_Groupe : RT_Data_Objet_Base
    {
        /// <summary>
        /// Creates every child collection up front so callers can call Add on them without a null
        /// check; none depends on another, so their order does not matter.
        /// </summary>
        public RT_Data_Groupe()
        {
            Paroi_opaque_Collection = new RT_Data_Paroi_opaque_Collection();
            Lineaire_Collection = new RT_Data_Lineaire_Collection();
            Emetteur_Collection = new RT_Data_Emetteur_Collection();
            Emetteur_ECS_Collection = new RT_Data_Emetteur_ECS_Collection();
            Entree_Air_Collection = new RT_Data_Entree_Air_Collection();
            Eclairage_Collection = new RT_Data_Eclairage_Collection();
            Baie_Collection = new RT_Data_Baie_Collection();
            Bouche_Conduit_Collection = new RT_Data_Bouche_Conduit_Collection(); 
            Aeration_Collection = new RT_Data_Aeration_Collection();
            Ventilation_Naturelle_Hybride_Collection = new RT_Data_Ventilation_Naturelle_Hybride_Collection();
            Brasseur_Air_Collection = new RT_Data_Brasseur_Air_Collection();
            Emission_Rafraichissement_Direct_Collection = new RT_Data_Emission_Rafraichissement_Direct_Collection();
        }

        #region Proper del

            #region données saisies par l'utilisateur


                /// <summary>
                /// The Min and Value settings in RentaRo_Property are metadata read by the data
                /// framework; nothing in this class enforces them. A negative area can still be
                /// assigned directly.
                /// </summary>
                [DataMember, RentaRo_Property(Title = "Surface utile pour le tertiaire au sens de la méthode de calcul Th-BCE 2012", Unit = "m2", Value = "0", Min = "0"), RentaRo_Group("Dimension")]
                public Double SURT { get; set; }

                [DataMember, RentaRo_Property(Title = "Surface SHAB", Unit = "m2", Value = "0", Min = "0")]
                public Double SHAB { get; set; }

                [DataMember, RentaRo_Property(Title = "Volume du groupe", Unit = "m3", Value = "0", Min = "0")]
                public Double V { get; set; }

                [DataMember, RentaRo_Property (Title = "Définition de la hauteur de tirage thermique (surventilation naturelle)", Value = "0")]
                public E_Def_Httf Def_Httf { get; set; }

                /// <summary>
                /// The 0 to 15 m range is metadata like the other bounds: the auto-property stores
                /// any value, so 20 is kept as given.
                /// </summary>
                [DataMember, RentaRo_Property (Title = "Difference de hauteur entre le point le plus bas de la baie la plus basse et le point le plus haut de la baie la plus haute", Unit = "m", Value = "0", Min = "0", Max="15")]
                public Double Httf { get; set; }

                [DataMember, RentaRo_Property (Title = "Caractère traversant du groupe, au sens de la surventilation par ouverture des baies", Value = "0")]
                public RT2012.Extensions.Enums.E_Caractere_Traversant Delta_trav_surv { get; set; }

                [DataMember, RentaRo_Property (Title = "Groupe de transfert d'air", Value = "0")]
                public RT_Oui_Non Is_Hall { get; set; }

                /// <summary>
                /// A Value of 1 does not initialise the property: as an auto-property it starts at
                /// the enum's zero value until the framework or a caller assigns it, and the same
                /// holds for Is_Climatise, Type_Pgrm_Ch and Type_Pgrm_Fr.
                /// </summary>
                [DataMember, RentaRo_Property(Title = "Catégorie CE1/CE2 du groupe", Value = "1")]
                public E_Categorie_Ce1_Ce2 Categorie_Ce1_Ce2 { get; set; }

                [DataMember, RentaRo_Property(Title = "Le groupe est-il climatisé ?", Value = "1")]
                public RT_Oui_Non Is_Climatise { get; set; }

                #region Programmation de la relance

                [DataMember, RentaRo_Property(Title = "Type de programmation de la relance pour le chauffage, s’appliquant à tous les systèmes reliés au groupe via des émetteurs", Value = "1"), RentaRo_Group("Programmation")]
                public RT_Type_Pgrm_Ch Type_Pgrm_Ch { get; set; }

                [DataMember, RentaRo_Property(Title = "Type de programmation de la relance pour le refroidissement, s’appliquant à tous les systèmes reliés au groupe via des émetteurs", Value = "1")]
                public RT_Type_Pgrm_Fr Type_Pgrm_Fr { get; set; }

                #endregion

                #region Débits spécifiques d'hygiène pour le calcul BBIO
                
                /// <summary>
                /// The occupied and unoccupied airflows are two independent values in m3/h, and the
                /// RentaRo_Group heading placed here also covers the next property.
                /// </summary>
                [DataMember, RentaRo_Property(Title = "Débit spécifique en occupation", Unit = "m3/h", Value = "0", Min = "0"), RentaRo_Group("Débits spécifiques d'hygiène pour le calcul BBIO")]
                public Double Qv_occ_BBIO { get; set; }

                [DataMember, RentaRo_Property(Title = "Débit spécifique en inoccupation", Unit = "m3/h", Value = "0", Min = "0")]
                public Double Qv_inocc_BBIO { get; set; }

                #endregion

                #region Pour le calcul de CepMax
                [DataMember, RentaRo_Property(Title = "Dans ce groupe, utilisation d’un générateur bois en énergie principale pour la production de chauffage et/ou d’ECS (0 - non / 1 - oui)", Value = "0"), RentaRo_Group("Pour le calcul de CepMax")]
                public RT_Oui_Non Bois_Energie { get; set; }
                #endregion  

                #region Contenu en C02 des réseaux urbains (pour CepMax)

                /// <summary>
                /// Each network flag is paired with a CO2 content in g/kWh, and the two are stored
                /// independently, so a content value is kept even when its flag says the group is
                /// not connected.
                /// </summary>
                [DataMember, RentaRo_Property(Title = "Ce groupe est-il raccordé à un réseau de chaleur (0 - non raccordé / 1 - raccordé)", Value = "0"), RentaRo_Group("Contenu en C02 des réseaux urbains (pour CepMax)")]
                public E_Is_Reseau_Ch Is_Reseau_Ch { get; set; }

                [DataMember, RentaRo_Property(Title = "Contenu CO2 du réseau de chaleur", Unit = "g/kWh", Value = "0", Min = "0")]
                public double Contenu_CO2_Reseau_Ch { get; set; }

                [DataMember, RentaRo_Property(Title = "Ce groupe est-il  raccordé à un réseau de froid (0 - non raccordé / 1 - raccordé)", Value = "0")]
                public E_Is_Reseau_Fr Is_Reseau_Fr { get; set; }

                [DataMember, RentaRo_Property(Title = "Contenu CO2 du réseau de froid", Unit = "g/kWh", Value = "0", Min = "0")]
                public double Contenu_CO2_Reseau_Fr { get; set; }

                #endregion

            #endregion

            #region Conteneurs de sous-objets

            /// <summary>
            /// Paroi_opaque_Collection implements IXmlSerializable and writes each wall as a
            /// Paroi_Opaque element itself, so it takes no XmlArrayItem attribute here.
            /// </summary>
            public RT_Data_Paroi_opaque_Collection Paroi_opaque_Collection { get; set; }

            /// <summary>
            /// XmlArrayItem gives each stored item the element name Lineaire and tells the XML
            /// serializer to create RT_Data_Lineaire when reading back; the collections below
            /// follow the same pattern with their own names and types.
            /// </summary>
            [XmlArrayItem(ElementName = "Lineaire", Type = typeof(RT_Data_Lineaire)), 
            XmlArray]
            public RT_Data_Lineaire_Collection Lineaire_Collection { get; set; }

            [XmlArrayItem(ElementName = "Emetteur", Type = typeof(RT_Data_Emetteur)), 
            XmlArray]
            public RT_Data_Emetteur_Collection Emetteur_Collection { get; set; }

            [XmlArrayItem(ElementName = "Emetteur_ECS", Type = typeof(RT_Data_Emetteur_ECS)), 
            XmlArray]
            public RT_Data_Emetteur_ECS_Collection Emetteur_ECS_Collection { get; set; }

            [XmlArrayItem(ElementName = "Entree_Air", Type = typeof(RT_Data_Entree_Air)), 
            XmlArray]
            public RT_Data_Entree_Air_Collection Entree_Air_Collection { get; set; }

            [XmlArrayItem(ElementName = "Eclairage", Type = typeof(RT_Data_Eclairage)), 
            XmlArray]
            public RT_Data_Eclairage_Collection Eclairage_Collection { get; set; }


            /// <summary>
            /// Single child objects rather than collections; the constructor leaves both null, so
            /// code reading Inertie or Permeabilite must handle null.
            /// </summary>
            public RT_Data_Inertie Inertie { get; set; }

            public RT_Data_Permeabilite Permeabilite { get; set; }

            /// <summary>
            /// From here on the collections also carry DataMember, so they are included in
            /// data-contract serialization, whereas the collections above, which have no
            /// DataMember, are written only through XML serialization.
            /// </summary>
            [XmlArrayItem(ElementName = "Baie", Type = typeof(RT_Data_Baie)), 
            XmlArray, DataMember]
            public RT_Data_Baie_Collection Baie_Collection { get; set; }

            [XmlArrayItem(ElementName = "Bouche_Conduit", Type = typeof(RT_Data_Bouche_Conduit)), 
            XmlArray, DataMember]
            public RT_Data_Bouche_Conduit_Collection Bouche_Conduit_Collection { get; set; }

            [XmlArrayItem(ElementName = "Aeration", Type = typeof(RT_Data_Aeration)), 
            XmlArray, DataMember]
            public RT_Data_Aeration_Collection Aeration_Collection { get; set; }

            [XmlArrayItem(ElementName = "Ventilation_Naturelle_Hybride", Type = typeof(RT_Data_Ventilation_Naturelle_Hybride)), 
            XmlArray, DataMember]
            public RT_Data_Ventilation_Naturelle_Hybride_Collection Ventilation_Naturelle_Hybride_Collection { get; set; }

            [XmlArrayItem(ElementName = "Brasseur_Air", Type = typeof(RT_Data_Brasseur_Air)), 
            XmlArray, DataMember]
            public RT_Data_Brasseur_Air_Collection Brasseur_Air_Collection { get; set; }

            /// <summary>
            /// Carries no DataMember, so data-contract serialization leaves it out; the XML
            /// serializer still includes it as a public read-write property.
            /// </summary>
            public RT_Data_Emission_Rafraichissement_Direct_Collection Emission_Rafraichissement_Direct_Collection { get; set; }

            #endregion
        #endregion
    }
}
