/*
 * Holds the input data for one equivalent domestic hot water emitter. This covers shower and bath
 * counts, an optional greywater recuperator and a surface ratio. It also holds the number of
 * dwellings, houses or characteristic units served, the shares of demand passing through each kind
 * of tap, the appliance type and the distribution group it hangs from. Only the properties marked
 * DataMember take part in data contract serialization. The shower counts, Recuperateur_eg and
 * Distribution_Groupe_ECS are plain properties with no RentaRo metadata. The accessors store and
 * return values unchanged, so any range or consistency rule depends on the callers.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using RentaRo;
using RE2020.Extensions;
using RE2020.Entree.Dis;

namespace RE2020.Entree.Emi
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Emi.RT_Data_Emetteur_ECS")]
    [DataContractAttribute]
    [KnownTypeAttribute(typeof(RT_Data_Emetteur_ECS))]
    [XmlRoot("Emetteur_ECS")]
    public class RT_Data_Emetteur_ECS : RT_Data_Objet_Base
    {
        #region Constructeur - Destructeur
        /// <summary>
        /// This constructor assigns nothing, so numeric fields start at 0 and references at null,
        /// even where a RentaRo attribute declares a default of "1".
        /// </summary>
        public RT_Data_Emetteur_ECS()
            : base()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Emetteur_ECS()
        {
            // Only the distribution group reference is cleared; every other field is left as it
            // is.
            m_Distribution_Groupe_ECS = null;
        }
        #endregion

        #region Variables privées

        /// <summary>
        /// (CP) Nombre de logement desservi par un émetteur ECS équivalent		Pour un logement collectif, >= 1
        /// </summary>
        private double m_nb_lgt_gr_em_e;
        private double m_part_em_e_melangeurs;
        private double m_part_em_e_mitigeur_thermo;
        private double m_part_em_e_temporisateur;
        private int m_nb_douches_bains_relies;
        private int m_nb_douches_bains_non_relies;
        /// <summary>
        /// Stored separately from the linked and unlinked counts; setting those does not update
        /// this total.
        /// </summary>
        private int m_nb_total_douches_bains;
        /// <summary>
        /// May stay null; RT_Data_Emetteur_ECS_Collection.Compte_nombre_douches_bains then returns
        /// 0 instead of reading counts from it.
        /// </summary>
        private RT_Data_Recuperateur_EG m_evacuation_eg;
        private double m_Rat_em_e;
        private E_Type_Appareil_Sanitaire m_app_ecs;
        private double m_nu_gr_em_e;
        private double m_nb_maison_gr_e;
        private int m_NB_rat_eviers_lavabos;

        private double m_Debit_douches;
        private double m_Debit_eviers;
        private double m_Debit_lavabos;
        private RT_Data_Distribution_Groupe_ECS m_Distribution_Groupe_ECS;
        #endregion


        #region Accesseurs - Mutateurs

        public int NB_rat_eviers_lavabos
        {
            get { return this.m_NB_rat_eviers_lavabos; }
            set { this.m_NB_rat_eviers_lavabos = value; }
        }

        public int Nb_douches_bains_relies
        {
            get { return this.m_nb_douches_bains_relies; }
            set { this.m_nb_douches_bains_relies = value; }
        }

        public int Nb_douches_bains_non_relies
        {
            get { return this.m_nb_douches_bains_non_relies; }
            set { this.m_nb_douches_bains_non_relies = value; }
        }

        public int Nb_total_douches_bains
        {
            get { return this.m_nb_total_douches_bains; }
            set { this.m_nb_total_douches_bains = value; }
        }

        public RT_Data_Recuperateur_EG Recuperateur_eg
        {
            get { return this.m_evacuation_eg; }
            set { this.m_evacuation_eg = value; }
        }

        /// <summary>
        /// (CP) Ratio surfacique du groupe desservie par un émetteur ECS équivalent
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Ratio surfacique du groupe desservie par un émetteur ECS équivalent", Value = "1", Min = "0", Max = "1")]
        public double Rat_em_e
        {
            // The setter accepts any double; the 0 to 1 range appears only in the RentaRo
            // attribute.
            get 
            {
                return m_Rat_em_e; 
            }
            set { m_Rat_em_e = value; }
        }
        
        /// <summary>
        /// (P) Nombre de logement desservi par un émetteur ECS équivalent
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Nombre de logements desservi par un émetteur ECS équivalent (pour un logement collectif)", Value = "1", Min = "1")]
        public double nb_lgt_gr_em_e
        {
            // Kept as a double even though it counts dwellings, with a declared minimum of 1 for
            // collective housing.
            get { return m_nb_lgt_gr_em_e; }
            set { m_nb_lgt_gr_em_e = value; }
        }

        /// <summary>
        /// Used for non-residential buildings, where nb_lgt_gr_em_e and nb_maison_gr_e cover
        /// residential cases.
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Nombre d'unités caractéristiques à considérer (pour le tertiaire)", Value = "0", Min = "0")]
        public double nu_gr_em_e
        {
            get { return m_nu_gr_em_e; }
            set { m_nu_gr_em_e = value; }
        }

        /// <summary>
        /// This share and the two that follow are stored independently, and nothing in this class
        /// makes them add up to 1.
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent", Value = "0", Min = "0", Max = "1")]
        public double part_em_e_melangeurs
        {
            get { return m_part_em_e_melangeurs; }
            set { m_part_em_e_melangeurs = value; }
        }

        [DataMemberAttribute]
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent", Value = "0", Min = "0", Max = "1")]
        public double part_em_e_mitigeur_thermo
        {
            get { return m_part_em_e_mitigeur_thermo; }
            set { m_part_em_e_mitigeur_thermo = value; }
        }

        [DataMemberAttribute]
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent", Value = "0", Min = "0", Max = "1")]
        public double part_em_e_temporisateur
        {
            get { return m_part_em_e_temporisateur; }
            set { m_part_em_e_temporisateur = value; }
        }

        [DataMemberAttribute]
        [RentaRo_Property(Title = "Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent", Value = "0")]
        public E_Type_Appareil_Sanitaire app_ecs
        {
            get { return m_app_ecs; }
            set { m_app_ecs = value; }
        }

        /// <summary>
        /// (P) Nombre de maisons desservies par un émetteur ECS équivalent
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Nombre de maisons desservies par un émetteur ECS équivalent (égale 1 pour une maison individuelle / sup à 1 pour des maisons en bande)", Value = "1", Min = "1")]
        public double nb_maison_gr_e
        {
            get { return m_nb_maison_gr_e; }
            set { m_nb_maison_gr_e = value; }
        }

        /// <summary>
        /// This is the reference the finalizer clears.
        /// </summary>
        public RT_Data_Distribution_Groupe_ECS Distribution_Groupe_ECS
        {
            get { return m_Distribution_Groupe_ECS; }
            set { m_Distribution_Groupe_ECS = value; }
        }
        #endregion
    }
}
