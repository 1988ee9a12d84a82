namespace RE2020
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;
    using System.Xml.Schema;
    using System.Xml.Serialization;
    using RE2020.GARTARADecoration;
    using RE2020.ObjectManager;

    /// <summary>
    /// Classe définissant un émetteur
    /// </summary>
    [DataContract()]
    [KnownType(typeof(RT_Data_Emetteur_ECS))]
    [XmlRoot("Emetteur_ECS")]
    public class RT_Data_Emetteur_ECS : RT_Data_Objet_Base
    {
        /// <summary>
        /// XmlSerializer ignores internal fields, and these carry no DataMember for
        /// DataContractSerializer. These counts are therefore not saved with the emitter.
        /// </summary>
        internal int NB_rat_eviers_lavabos;     // nombre d’émetteurs ECS en simple (récupérateur inactif), sur le groupe de distribution associé
        internal int Nb_douches_bains_relies;   // nombre de douches / bains équipé de récupérateur d’eau nouvelle à 36°C, sur le groupe de distribution associé 
        internal int Nb_douches_bains_non_relies; // nombre de douches / bains sans récupérateur d’eau nouvelle à 36°C, sur le groupe de distribution associé 
        internal int Nb_total_douches_bains;    // nombre de douches / bains total sur le groupe de distribution associé, récupérateur relié ou non, nb_rat_douches_bains_relies+Nb_douches_bains_non_relies

        /// <summary>
        /// This has no DataMember and may be null. Compte_nombre_douches_bains counts zero showers
        /// and baths when it is null.
        /// </summary>
        public RT_Data_Recuperateur_EG Recuperateur_eg { get; set; }

        /// <summary>
        /// Ratio surfacique du groupe desservie par un émetteur ECS équivalent 
        /// </summary>
        [RentaRo_Property(Title = "Ratio surfacique du groupe desservie par un émetteur ECS équivalent", Value = "1", Min = "0", Max = "1")]
        [DataMember]
        public double Rat_em_e { get; set; }

        /// <summary>
        /// Nombre de logements desservi par un émetteur ECS équivalent (pour un logement collectif) 
        /// </summary>
        [RentaRo_Property(Title = "Nombre de logements desservi par un émetteur ECS équivalent (pour un logement collectif)", Value = "1", Min = "1")]
        [DataMember]
        public double nb_lgt_gr_em_e { get; set; }

        /// <summary>
        /// Nombre d'unités caractéristiques à considérer (pour le tertiaire) 
        /// </summary>
        [RentaRo_Property(Title = "Nombre d'unités caractéristiques à considérer (pour le tertiaire)", Value = "0", Min = "0")]
        [DataMember]
        public double nu_gr_em_e { get; set; }

        /// <summary>
        /// Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent
        /// </summary>
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double part_em_e_melangeurs { get; set; }

        /// <summary>
        /// Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent
        /// </summary>
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double part_em_e_mitigeur_thermo { get; set; }

        /// <summary>
        /// Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent 
        /// </summary>
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double part_em_e_temporisateur { get; set; }

        [RentaRo_Property(Title = "Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent", Value = "0")]
        [DataMember]
        public E_Type_Appareil_Sanitaire app_ecs { get; set; }

        /// <summary>
        /// Nombre de maisons desservies par un émetteur ECS équivalent (égale 1 pour une maison individuelle / sup à 1 pour des maisons en bande).
        /// </summary>
        [RentaRo_Property(Title = "Nombre de maisons desservies par un émetteur ECS équivalent (égale 1 pour une maison individuelle / sup à 1 pour des maisons en bande)", Value = "1", Min = "1")]
        [DataMember]
        public double nb_maison_gr_e { get; set; }

        /// <summary>
        /// No DataMember, so DataContractSerializer skips it. XmlSerializer writes it because it is
        /// a public settable property.
        /// </summary>
        public RT_Data_Distribution_Groupe_ECS Distribution_Groupe_ECS { get; set; }

        // Constructeur par défaut
        public RT_Data_Emetteur_ECS()
        {
        }

        // Destructeur
        ~RT_Data_Emetteur_ECS()
        {
        }
    }

    /// <summary>
    /// Typed view over RT_Data_Base_Collection's List. The indexer cast throws InvalidCastException
    /// on an item of another type.
    /// </summary>
    public class RT_Data_Emetteur_ECS_Collection : RT_Data_Base_Collection
    {
        /// <summary>
        /// Constructeur par défaut de RT_Data_Emetteur_ECS_collection.
        /// </summary>
        public RT_Data_Emetteur_ECS_Collection()
        {
        }

        // Destructeur
        ~RT_Data_Emetteur_ECS_Collection()
        {
        }

        // Encapsulation pour les appels directs en C#
        public RT_Data_Emetteur_ECS this[int aIndice]
        {
            get
            {
                return (RT_Data_Emetteur_ECS)List[aIndice];
            }
        }


        public void Add(RT_Data_Emetteur_ECS aEmetteurECS)
        {
            // There is no check for null or duplicates.
            List.Add(aEmetteurECS);
        }

        /// <summary>
        /// This does not read the collection. It sums the counts held on the emitter's recovery
        /// unit: for example, 2 non-connected plus 3 connected gives 5. It returns 0 when there is
        /// no unit. A null emitter throws NullReferenceException.
        /// </summary>
        public int Compte_nombre_douches_bains(RT_Data_Emetteur_ECS aEmetteurECS)
        {
            // Reads the recovery unit's own counts, not the emitter's internal
            // Nb_total_douches_bains.
            return (aEmetteurECS.Recuperateur_eg == null) ? 0 : aEmetteurECS.Recuperateur_eg.Nb_douches_bains_non_relies + aEmetteurECS.Recuperateur_eg.Nb_douches_bains_relies;

        }
    }
}
