using RentaRo;
using System;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.Entree.Emi;
using RE2020.Entree.Ecl;
using RE2020.Entree.Ven;
using RE2020.Entree.Gen;
using RE2020.Extensions.Interfaces_Extension.Enums;
using RE2020.Extensions;
using RE2020.Extensions.Enums;

namespace RE2020.Entree.Bat
{
    /// <summary>
    /// Base classe décrivant un groupe RE2020.
    /// </summary>
    /// <remarks>Un groupe dans RE2020 regroupe une ou plusieurs zones thermiques parmi les types suivants suivant le type :
    /// - espace principal : 
    /// - espace secondaire :
    /// - ESCA :
    /// - ENR :
    /// - espace tertiaire</remarks>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat.RT_Data_Groupe")]
    [KnownType(typeof(RT_Data_Groupe))]
    [DataContract]
    [XmlRoot("Groupe")]
    public class RT_Data_Groupe : RT_Data_Objet_Base
    {
        /// <summary>
        /// Creates every collection so items can be added straight after construction. Inertie and
        /// Permeabilite are not created here and stay null until assigned.
        /// </summary>
        public RT_Data_Groupe()
        {
            // Several members carry no DataMember: Paroi_opaque_Collection, Lineaire_Collection,
            // Emetteur_Collection, Emetteur_ECS_Collection, Entree_Air_Collection,
            // Eclairage_Collection, Emission_Rafraichissement_Direct_Collection, Inertie and
            // Permeabilite. In this DataContract class they are left out by DataContractSerializer
            // and are written only by XmlSerializer.
            Paroi_opaque_Collection = new RT_Data_Paroi_opaque_Collection();
            Lineaire_Collection = new RT_Data_Lineaire_Collection();
            Emetteur_Collection = new RT_Data_Emetteur_Collection();
            Emetteur_ECS_Collection = new RT_Data_Emetteur_ECS_Collection();
            Entree_Air_Collection = new RT_Data_Entree_Air_Collection();
            Eclairage_Collection = new RT_Data_Eclairage_Collection();
            // Baie_Collection and the four collections after it carry both XmlArray and
            // DataMember, so they go through both serializers.
            Baie_Collection = new RT_Data_Baie_Collection();
            Bouche_Conduit_Collection = new RT_Data_Bouche_Conduit_Collection();
            Aeration_Collection = new RT_Data_Aeration_Collection();
            Ventilation_Naturelle_Hybride_Collection = new RT_Data_Ventilation_Naturelle_Hybride_Collection();
            Brasseur_Air_Collection = new RT_Data_Brasseur_Air_Collection();
            // Unlike most collections above, this one declares no XmlArray item element name.
            Emission_Rafraichissement_Direct_Collection = new RT_Data_Emission_Rafraichissement_Direct_Collection();
        }
        /// <summary>
        /// Surface utile du groupe
        /// </summary>
        [RentaRo_Group("Dimensions")]
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Surface utile pour le tertiaire au sens de la méthode de calcul Th-BCE 2012", Min = "0", Value = "0",Unit="m2")]        
        public double SU { get; set; }
        /// <summary>
        /// Surface habitable
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Surface SHAB", Min = "0", Value = "0", Unit = "m2")]
        public double SHAB { get; set; }

        /// <summary>
        /// Volume du groupe
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Volume du groupe", Min = "0", Value = "0", Unit = "m3")]
        public double V { get; set; }

        /// <summary>
        /// Définition de la hauteur de tirage thermique
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Définition de la hauteur de tirage thermique (surventilation naturelle)", Value = "0")]
        public E_Def_Httf Def_Httf { get; set; }

        /// <summary>
        /// Hauteur de tirage thermique
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Difference de hauteur entre le point le plus bas de la baie la plus basse et le point le plus haut de la baie la plus haute", Min = "0", Max = "15", Value = "0", Unit = "m")]
        public double Httf { get; set; }

        /// <summary>
        /// The attribute title is the only description here. It belongs to the same window-opening
        /// overventilation inputs as Def_Httf and Httf above; Httf is declared between 0 and 15 m.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Caractère traversant du groupe, au sens de la surventilation par ouverture des baies", Value = "0")]
        public E_Caractere_Traversant Delta_trav_surv { get; set; }

        // ---- Est un groupe de transfert d'air (0 - non / 1 - oui)
        /// <summary>
        /// True si c'est un groupe Hall
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Groupe de transfert d'air", Value = "0")]
        public RT_Oui_Non Is_Hall { get; set; }

        /// <summary>
        /// Catégorie de contraintes extérieures
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Catégorie de contraintes extérieures du groupe", Value = "1")]
        public E_Categorie_CE Categorie_CE { get; set; }

        /// <summary>
        /// True si le groupe est climatisé
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Le groupe est-il climatisé ?", Value = "1")]
        public RT_Oui_Non Is_Climatise { get; set; }

        /// <summary>
        /// Exposition de bruit du groupe
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Classe d'exposition au bruit du groupe", Value = "1")]
        public RT_Niveau_Exposition_Bruit Exp_BR_Groupe { get; set; }

        /// <summary>
        /// Surface des combles
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Surface de plancher des combles aménagés dont la hauteur sous plafond est inférieure à 1,8 mètres",Unit = "m2",Min = "0",Value = "0")]
        public double S_combles { get; set; }

        /// <summary>
        /// Is clim fictive non persistant
        /// </summary>
        [XmlIgnore]
        public RT_Oui_Non Is_ClimFictive { get; set; }

        /// <summary>
        /// Programmation
        /// </summary>
        [DataMember]
        [RentaRo_Group("Programmation")]
        [RentaRo_Property(Title ="Type de programmation de la relance pour le chauffage, s’appliquant à tous les systèmes reliés au groupe via des émetteurs",Value = "1")]
        public RT_Type_Pgrm_Ch Type_Pgrm_Ch { get; set; }


        /// <summary>
        /// Programmation FR
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de programmation de la relance pour le refroidissement, s’appliquant à tous les systèmes reliés au groupe via des émetteurs",Value = "1")]
        public RT_Type_Pgrm_Fr Type_Pgrm_Fr { get; set; }

        /// <summary>
        /// Hygiene airflows for the BBIO calculation, in m3/h, with a declared minimum of 0. The
        /// group attribute here opens a section that Qv_inocc_BBIO joins without its own group
        /// attribute.
        /// </summary>
        [DataMember]
        [RentaRo_GroupAttribute("Débits spécifiques d'hygiène pour le calcul BBIO")]
        [RentaRo_PropertyAttribute(Title = "Débit spécifique en occupation", Min = "0", Value = "0", Unit = "m3/h")]
        public double Qv_occ_BBIO { get; set; }

        /// <summary>
        /// Flow for unoccupied periods, the counterpart of Qv_occ_BBIO, in the same unit.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Débit spécifique en inoccupation", Min = "0", Value = "0", Unit = "m3/h")]
        public double Qv_inocc_BBIO { get; set; }

        /// <summary>
        /// Utilisation d’un générateur bois en énergie principale pour la production de chauffage ET/OU d’ECS
        /// </summary>
        [DataMember]
        [RentaRo_GroupAttribute("Pour le calcul de CepMax")]
        [RentaRo_PropertyAttribute(Title = "Dans ce groupe, utilisation d’un générateur bois en énergie principale pour la production de chauffage et/ou d’ECS (0 - non / 1 - oui)", Value = "0")]
        public RT_Oui_Non Bois_Energie { get; set; }

        /// <summary>
        /// Flag for connection to a heating network; Contenu_CO2_Reseau_Ch below is its CO2
        /// content. Nothing in this class links the two, so a content can be stored while the flag
        /// says not connected.
        /// </summary>
        [DataMember]
        [RentaRo_GroupAttribute("Contenu en C02 des réseaux urbains (pour CepMax)")]
        [RentaRo_PropertyAttribute(Title = "Ce groupe est-il raccordé à un réseau de chaleur (0 - non raccordé / 1 - raccordé)", Value = "0")]
        public E_Is_Reseau_Ch Is_Reseau_Ch { get; set; }

        /// <summary>
        /// CO2 content in kg per kWh, with a declared minimum of 0. For example, 0.1 kg/kWh over
        /// 20000 kWh gives 2000 kg.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Contenu CO2 du réseau de chaleur", Value = "0", Unit = "kg/kWh", Min = "0")]
        public double Contenu_CO2_Reseau_Ch { get; set; }

        /// <summary>
        /// The same pairing for a cooling network, with Contenu_CO2_Reseau_Fr below. This flag is
        /// independent of Is_Reseau_Ch, so a group can be marked as connected to both networks.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Ce groupe est-il  raccordé à un réseau de froid (0 - non raccordé / 1 - raccordé)", Value = "0")]
        public E_Is_Reseau_Fr Is_Reseau_Fr { get; set; }

        /// <summary>
        /// In kg/kWh with a declared minimum of 0; this class does not tie it to Is_Reseau_Fr.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Contenu CO2 du réseau de froid", Value = "0", Unit = "kg/kWh", Min = "0")]
        public double Contenu_CO2_Reseau_Fr { get; set; }

        /// <summary>
        /// Collection des parois opaques.
        /// </summary>
        public RT_Data_Paroi_opaque_Collection Paroi_opaque_Collection { get; set; }

        /// <summary>
        /// Collection des ponts thermiques linéaires.
        /// </summary>
        [XmlArray]
        [XmlArrayItem(ElementName = "Lineaire", Type = typeof(RT_Data_Lineaire))]
        public RT_Data_Lineaire_Collection Lineaire_Collection { get; set; }

        /// <summary>
        /// Collection des émetteurs.
        /// </summary>
        [XmlArray]
        [XmlArrayItem(ElementName = "Emetteur", Type = typeof(RT_Data_Emetteur))]
        public RT_Data_Emetteur_Collection Emetteur_Collection { get; set; }

        /// <summary>
        /// Collection des émetteurs ECS.
        /// </summary>
        [XmlArray]
        [XmlArrayItem(ElementName = "Emetteur_ECS", Type = typeof(RT_Data_Emetteur_ECS))]
        public RT_Data_Emetteur_ECS_Collection Emetteur_ECS_Collection { get; set; }

        /// <summary>
        /// Collection des entrées d'air.
        /// </summary>
        [XmlArray]
        [XmlArrayItem(ElementName = "Entree_Air", Type = typeof(RT_Data_Entree_Air))]
        public RT_Data_Entree_Air_Collection Entree_Air_Collection { get; set; }


        /// <summary>
        /// Collection d'éclairage.
        /// </summary>
        [XmlArray]
        [XmlArrayItem(ElementName = "Eclairage", Type = typeof(RT_Data_Eclairage))]
        public RT_Data_Eclairage_Collection Eclairage_Collection { get; set; }

        /// <summary>
        /// Inertie du groupe
        /// </summary>
        public RT_Data_Inertie Inertie { get; set; }

        /// <summary>
        /// Perméabilité des issues des espaces sur les parois verticales
        /// </summary>
        public RT_Data_Permeabilite Permeabilite { get; set; }

        /// <summary>
        /// Collection des baie\Porte du groupe
        /// </summary>
        [XmlArray]
        [XmlArrayItem(ElementName = "Baie", Type = typeof(RT_Data_Baie))]
        [DataMember]
        public RT_Data_Baie_Collection Baie_Collection { get; set; }

        /// <summary>
        /// Collection des bouche de conduits
        /// </summary>
        [XmlArray]
        [XmlArrayItem(ElementName = "Bouche_Conduit", Type = typeof(RT_Data_Bouche_Conduit))]
        [DataMember]
        public RT_Data_Bouche_Conduit_Collection Bouche_Conduit_Collection { get; set; }

        /// <summary>
        /// Collection des Aération Naturelles (Quasi-statique)
        /// </summary>
        [XmlArray]
        [XmlArrayItem(ElementName = "Aeration", Type = typeof(RT_Data_Aeration))]
        [DataMember]
        public RT_Data_Aeration_Collection Aeration_Collection { get; set; }

        /// <summary>
        /// Collection des Ventilation Naturelle Hybride (Quasi-statique)
        /// </summary>
        [XmlArray]
        [XmlArrayItem(ElementName = "Ventilation_Naturelle_Hybride", Type = typeof(RT_Data_Ventilation_Naturelle_Hybride))]
        [DataMember]
        public RT_Data_Ventilation_Naturelle_Hybride_Collection Ventilation_Naturelle_Hybride_Collection { get; set; }

        /// <summary>
        /// Collection des brasseurs d'air
        /// </summary>
        [XmlArray]
        [XmlArrayItem(ElementName = "Brasseur_Air", Type = typeof(RT_Data_Brasseur_Air))]
        [DataMember]
        public RT_Data_Brasseur_Air_Collection Brasseur_Air_Collection { get; set; }

        /// <summary>
        /// Collection des émissions rafraîchissement direct
        /// </summary>
        public RT_Data_Emission_Rafraichissement_Direct_Collection Emission_Rafraichissement_Direct_Collection { get; set; }

    }

  
}
