using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RentaRo;
using RT2012;
using RT2012.Entree.Dis;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Entree.Emi
{
	/// <summary>
	/// Classe gérant le fonctionnement de d'un émetteur d'ecs
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[XmlRoot("Emetteur_ECS")]
	[KnownType(typeof(RT_Data_Emetteur_ECS))]
	[ProgId("RT2012.Entree.Emi.RT_Data_Emetteur_ECS")]
	[DataContract]
	public class RT_Data_Emetteur_ECS : RT_Data_Objet_Base
	{
		#region Attributs privés

		/// <summary>
		/// Each public property below is a plain pass-through to its field with no range check; the
		/// Min and Max in the attributes are metadata only and are not enforced on assignment.
		/// </summary>
		private double m_Rat_em_e;

		private double m_nb_lgt_gr_em_e;

		private double m_part_em_e_melangeurs;

		private double m_part_em_e_mitigeur_thermo;

		private double m_part_em_e_temporisateur;

		private E_Type_Appareil_Sanitaire m_app_ecs;

		private E_Type_Calcul m_id_corr_em_e;
        /// <summary>
        /// This field and m_corr_util follow the field group but serialize like the others, through
        /// their public DataMember properties.
        /// </summary>
        private double m_nu_gr_em_e;
        private double m_corr_util;

        /// <summary>
        /// Held only through the Distribution_Groupe_ECS relation, which has no DataMember, so it
        /// is not written by DataContract serialization.
        /// </summary>
        private RT_Data_Distribution_Groupe_ECS m_Distribution_Groupe_ECS;

        #endregion

        #region Attributs publics

        /// <summary>
        /// Ratio surfacique du groupe desservie par un émetteur ecs equivalent
        /// </summary>
        [RentaRo_Property(Title = "Ratio surfacique du groupe desservie par un émetteur ECS équivalent", Value = "1", Min = "0", Max = "1")]
        [DataMember]
        public double Rat_em_e
        {
            get { return m_Rat_em_e; }
            set { m_Rat_em_e = value; }
        }

        /// <summary>
        /// Nombre de logements desservi par un émetteur ECS equivalent (pour un logement collectif)
        /// </summary>
        [RentaRo_Property(Title = "Nombre de logements desservi par un émetteur ECS équivalent (pour un logement collectif)", Value = "1", Min = "1")]
        [DataMember]
        public double nb_lgt_gr_em_e
        {
            get { return m_nb_lgt_gr_em_e; }
            set { m_nb_lgt_gr_em_e = value; }
        }

        /// <summary>
        /// Nombre d'unités caractéristiques à considérer (pour le tertiaire)
        /// </summary>
        [RentaRo_Property(Title = "Nombre d'unités caractéristiques à considérer (pour le tertiaire)", Value = "0", Min = "0")]
        [DataMember]
        public double nu_gr_em_e
        {
            // Declared default is 0, unlike the dwelling counts whose minimum is 1.
            get { return m_nu_gr_em_e; }
            set { m_nu_gr_em_e = value; }
        }

        /// <summary>
        /// Type de calcul du coefficient correctif sur les besoins d'ECS
        /// </summary>
        [RentaRo_Property(Title = "Type de calcul du coefficient correctif sur les besoins d'ECS", Value = "1")]
        [DataMember]
        public E_Type_Calcul id_corr_em_e
        {
            get { return m_id_corr_em_e; }
            set { m_id_corr_em_e = value; }
        }

        /// <summary>
        /// Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent
        /// </summary>
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double part_em_e_melangeurs
        {
            get { return m_part_em_e_melangeurs; }
            set { m_part_em_e_melangeurs = value; }
        }

        /// <summary>
        /// Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent
        /// </summary>
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double part_em_e_mitigeur_thermo
        {
            get { return m_part_em_e_mitigeur_thermo; }
            set { m_part_em_e_mitigeur_thermo = value; }
        }

        /// <summary>
        /// Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent
        /// </summary>
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double part_em_e_temporisateur
        {
            get { return m_part_em_e_temporisateur; }
            set { m_part_em_e_temporisateur = value; }
        }

        /// <summary>
        /// Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent
        /// </summary>
        [RentaRo_Property(Title = "Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent", Value = "0")]
        [DataMember]
        public E_Type_Appareil_Sanitaire app_ecs
        {
            get
            {
                return m_app_ecs;
            }
            set { m_app_ecs = value; }
        }

        /// <summary>
        /// Coefficient correctif sur les besoins d'ECS équivalent
        /// </summary>
        [RentaRo_Property(Title = "Coefficient correctif sur les besoins d'ECS équivalent", Value = "0", Min = "0")]
        [DataMember]
        public double corr_util
        {
            get { return m_corr_util; }
            set { m_corr_util = value; }
        }

        /// <summary>
        /// Nombre de maisons desservies par un émetteur ECS équivalent (égale 1 pour une maison individuelle / sup à 1 pour des maisons en bande)
        /// </summary>
        [RentaRo_Property(Title = "Nombre de maisons desservies par un émetteur ECS équivalent (égale 1 pour une maison individuelle / sup à 1 pour des maisons en bande)", Value = "1",Min="1")]
        [DataMember]
        public double nb_maison_gr_e { get; set; }

        #endregion

        #region Relations

        public RT_Data_Distribution_Groupe_ECS Distribution_Groupe_ECS
        {
            get { return m_Distribution_Groupe_ECS; }
            set { m_Distribution_Groupe_ECS = value; }
        }

        #endregion

        #region Fonctions start & destroy

        /// <summary>
        /// Fields start at CLR defaults, so Rat_em_e, nb_lgt_gr_em_e and nb_maison_gr_e are 0 here
        /// even though their declared default and minimum are 1.
        /// </summary>
        public RT_Data_Emetteur_ECS()
		{
		}

		/// <summary>
		/// Clearing the relation in a finalizer has no effect on reachability; the object is
		/// already being collected.
		/// </summary>
		~RT_Data_Emetteur_ECS()
		{
			m_Distribution_Groupe_ECS = null;
		}
        #endregion
    }

	/// <summary>
	/// Classe gérant la collection d'objets métier de type RT_Data_Emetteur_ECS 
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ProgId("RT2012.Entree.Emi.RT_Data_Emetteur_ECS_Collection")]
	public class RT_Data_Emetteur_ECS_Collection : RT_Data_Base_Collection
	{
        #region Fonctions start & destroy

        public RT_Data_Emetteur_ECS_Collection()
		{
		}

		~RT_Data_Emetteur_ECS_Collection()
		{
		}
        #endregion
        /// <summary>
        /// Typed view over the base list; a non-emitter entry throws InvalidCastException on read.
        /// </summary>
        public new RT_Data_Emetteur_ECS this[int aIndice]
		{
			get
			{
				return (RT_Data_Emetteur_ECS)base.List[aIndice];
			}
		}

		/// <summary>
		/// Accepts null and duplicates without checking.
		/// </summary>
		public void Add(RT_Data_Emetteur_ECS aEmetteurECS)
		{
			base.List.Add(aEmetteurECS);
		}
	}

}
