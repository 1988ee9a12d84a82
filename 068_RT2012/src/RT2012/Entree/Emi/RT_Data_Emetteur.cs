using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Entree.Dis;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Entree.Emi
{
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[XmlRoot("Emetteur")]
	[KnownType(typeof(RT_Data_Emetteur))]
	[ProgId("RT2012.Entree.Emi.RT_Data_Emetteur")]
	[DataContract]
	public class RT_Data_Emetteur : RT_Data_Objet_Base
	{
		/// <summary>
		/// These backing fields are never read by the relation properties below, which are
		/// auto-properties with their own storage; assigning Distribution_Groupe_Chaud does not
		/// touch this field.
		/// </summary>
		private RT_Data_Distribution_Groupe_Chaud m_Distribution_Groupe_Chaud;

		/// <summary>
		/// Same as the heating field: Distribution_Groupe_Froid does not read or write this field.
		/// </summary>
		private RT_Data_Distribution_Groupe_Froid m_Distribution_Groupe_Froid;

		#region Fonction de l'émetteur

		/// <summary>
		/// L'émetteur peut-il émettre du chaud ?
		/// </summary>
		[RentaRo_GroupAttribute("Fonction de l'émetteur")]
		[RentaRo_Property(Title = "L'émetteur peut-il émettre du chaud ?", Value = "0")]
		[DataMember]
		public RT_Oui_Non Is_emetteur_chaud { get; set; }

		/// <summary>
		/// L'émetteur peut-il émettre du froid ?
		/// </summary>
		[RentaRo_Property(Title = "L'émetteur peut-il émettre du froid ?", Value = "0")]
		[DataMember]
		public RT_Oui_Non Is_emetteur_froid { get; set; }

		/// <summary>
		/// Pertes au dos de l'émetteur
		/// </summary>
		[RentaRo_GroupAttribute("Caractéristiques communes aux émetteurs de chaud et de froid")]
		[RentaRo_Property(Title = "Pertes au dos de l'émetteur", Value = "0", Min = "0", Max = "1")]
		[DataMember]
		public double Per_dos { get; set; }

		/// <summary>
		/// Hauteur de plafond du local où est situé l'émetteur
		/// </summary>
		[RentaRo_Property(Title = "Hauteur de plafond du local où est situé l'émetteur", Value = "0")]
		[DataMember]
		public E_Carac_Haut_Plafond Carac_Haut_Plafond { get; set; }

		#endregion

		#region Chauffage

		#region Caractéristiques des émetteurs de chauffage
		/// <summary>
		/// Type de l'émetteur de chauffage
		/// </summary>
		[RentaRo_GroupAttribute("Caractéristiques de l'émetteur de chaud")]
		[RentaRo_Property(Title = "Type de l'émetteur de chauffage", Value = "1")]
		[DataMember]
		public E_Typologie_Emetteur_Ch Typologie_Emetteur_Chaud { get; set; }

		/// <summary>
		/// Ratio d'énergie convective de l'émetteur
		/// </summary>
		[RentaRo_Property(Title = "Ratio d'énergie convective de l'émetteur", Value = "0", Min = "0", Max = "1")]
		[DataMember]
		public double Pem_conv_ch { get; set; }

		/// <summary>
		/// Classe de variation spatiale
		/// </summary>
		[RentaRo_Property(Title = "Classe de variation spatiale", Value = "0")]
		[DataMember]
		public E_Classe_Spatiale_Ch Classe_Variation_Spatiale_Chaud { get; set; }

		/// <summary>
		/// Nombre de niveaux desservis par le poêle ou l'insert
		/// </summary>
		[RentaRo_Property(Title = "Nombre de niveaux desservis par le poêle ou l'insert", Value = "0")]
		[DataMember]
		public E_Nombre_Niveaux_Desservis Nombre_niveaux_desservis { get; set; }

		/// <summary>
		/// Variation spatiale de l'emetteur  en chauffage
		/// </summary>
		[RentaRo_Property(Title = "Variation spatiale de l'emetteur  en chauffage", Value = "0", Min = "0", Unit = "°C")]
		[DataMember]
		public double Delta_Temp_vs_ch { get; set; }

		/// <summary>
		/// Statut de la variation temporelle de l'émetteur de chaud
		/// </summary>
		[RentaRo_Property(Title = "Statut de la variation temporelle de l'émetteur de chaud", Value = "0")]
		[DataMember]
		public E_Statut_Variation_Temporelle_Chaud Statut_Variation_Temporelle_Chaud { get; set; }

		/// <summary>
		/// Stratégie de régulation de l'émetteur de chaud
		/// </summary>
		[RentaRo_Property(Title = "Stratégie de régulation de l'émetteur de chaud", Value = "0")]
		[DataMember]
		public E_Couple_Regulateur_Emetteur Couple_Regulateur_Emetteur_Chaud { get; set; }

		/// <summary>
		/// Mode de régulation des poêles et des inserts
		/// </summary>
		[RentaRo_Property(Title = "Mode de régulation des poêles et des inserts", Value = "0")]
		[DataMember]
		public E_Regulation_Poele_Insert Regulation_Poele_Ou_Insert { get; set; }

		/// <summary>
		/// Variation temporelle de l'émetteur en chauffage
		/// </summary>
		[RentaRo_Property(Title = "Variation temporelle de l'émetteur en chauffage", Value = "0", Min = "0", Unit = "°C")]
		[DataMember]
		public double Delta_Temp_vt_ch { get; set; }

		/// <summary>
		/// Ratio spatial : ratio de la surface utile traitée par l’émetteur à la surface utile totale du groupe en chauffage
		/// </summary>
		[RentaRo_Property(Title = "Ratio spatial : ratio de la surface utile traitée par l’émetteur à la surface utile totale du groupe en chauffage", Value = "0", Min = "0", Max = "1")]
		[DataMember]
		public double Rat_s_ch { get; set; }

		/// <summary>
		/// Ratio temporel: part assurée par l’émetteur dans l’énergie de chaud totale fournie à la surface utile traitée
		/// </summary>
		[RentaRo_Property(Title = "Ratio temporel: part assurée par l’émetteur dans l’énergie de chaud totale fournie à la surface utile traitée", Value = "0", Min = "0", Max = "1")]
		[DataMember]
		public double Rat_t_ch { get; set; }
		#endregion

		#endregion

		#region Refroidissement

		#region Caractéristiques des émetteurs de froid

		/// <summary>
		/// Type de l'émetteur en refroidissement
		/// </summary>
		[RentaRo_GroupAttribute("Caractéristiques de l'émetteur de froid")]
		[RentaRo_Property(Title = "Type de l'émetteur en refroidissement", Value = "1")]
		[DataMember]
		public E_Typologie_Emetteur_Fr Typologie_Emetteur_Froid { get; set; }

		/// <summary>
		/// Ratio d'énergie convective de l'émetteur
		/// </summary>
		[RentaRo_Property(Title = "Ratio d'énergie convective de l'émetteur", Value = "0", Min = "0", Max = "1")]
		[DataMember]
		public double Pem_conv_fr { get; set; }

		/// <summary>
		/// Classe de variation spatiale en refroidissement
		/// </summary>
		[RentaRo_Property(Title = "Classe de variation spatiale en refroidissement", Value = "0")]
		[DataMember]
		public E_Classe_Spatiale_Fr Classe_Variation_Spatiale_Froid { get; set; }

		/// <summary>
		/// Variation spatiale de l'emetteur en refroidissement
		/// </summary>
		[RentaRo_Property(Title = "Variation spatiale de l'emetteur en refroidissement", Value = "0", Min = "0", Unit = "°C")]
		[DataMember]
		public double Delta_Temp_vs_fr { get; set; }

		/// <summary>
		/// Statut de la variation temporelle de l'émetteur de froid
		/// </summary>
		[RentaRo_Property(Title = "Statut de la variation temporelle de l'émetteur de froid", Value = "0")]
		[DataMember]
		public E_Statut_Variation_Temporelle_Froid Statut_Variation_Temporelle_Froid { get; set; }

		/// <summary>
		/// Stratégie de régulation de l'émetteur de froid
		/// </summary>
		[RentaRo_Property(Title = "Stratégie de régulation de l'émetteur de froid", Value = "0")]
		[DataMember]
		public E_Couple_Regulateur_Emetteur Couple_Regulateur_Emetteur_Froid { get; set; }

		/// <summary>
		/// Variation temporelle de l'émetteur en refroidissement
		/// </summary>
		[RentaRo_Property(Title = "Variation temporelle de l'émetteur en refroidissement", Value = "0", Max = "0", Unit = "°C")]
		[DataMember]
		public double Delta_Temp_vt_fr { get; set; }

		/// <summary>
		/// Ratio spatial : ratio de la surface utile traitée par l’émetteur à la surface utile totale du groupe en froid
		/// </summary>
		[RentaRo_Property(Title = "Ratio spatial : ratio de la surface utile traitée par l’émetteur à la surface utile totale du groupe en froid", Value = "0", Min = "0", Max = "1")]
		[DataMember]
		public double Rat_s_fr { get; set; }

		/// <summary>
		/// Ratio temporel: part assurée par l’émetteur dans l’énergie de froid totale fournie à la surface utile traitée
		/// </summary>
		[RentaRo_Property(Title = "Ratio temporel: part assurée par l’émetteur dans l’énergie de froid totale fournie à la surface utile traitée", Value = "0", Min = "0", Max = "1")]
		[DataMember]
		public double Rat_t_fr { get; set; }
		#endregion

		#endregion

		#region Ventilateurs locaux et batterie de refroidissement

		/// <summary>
		/// Gestion de la ventilation
		/// </summary>
		[RentaRo_GroupAttribute("Ventilateurs locaux")]
		[RentaRo_Property(Title = "Mode de gestion des ventilateurs locaux de l’émetteur", Value = "0")]
		[DataMember]
		public E_Gestion_Ventilation Gest_vcv { get; set; }

		/// <summary>
		/// Présence d’un régime de super petite vitesse automatique sur le ventilo-convecteur
		/// </summary>
		[RentaRo_Property(Title = "Présence d’un régime de super petite vitesse automatique sur le ventilo-convecteur", Value = "0")]
		[DataMember]
		public RT_Oui_Non I_spv { get; set; }

		/// <summary>
		/// Puissance des ventilateurs locaux en régime de grande vitesse
		/// </summary>
		[RentaRo_Property(Title = "Puissance des ventilateurs locaux en régime de grande vitesse", Value = "0", Min = "0", Unit = "W")]
		[DataMember]
		public double P_VCV_gv { get; set; }

		/// <summary>
		/// Puissance des ventilateurs locaux en régime de moyenne vitesse
		/// </summary>
		[RentaRo_Property(Title = "Puissance des ventilateurs locaux en régime de moyenne vitesse", Value = "0", Min = "0", Unit = "W")]
		[DataMember]
		public double P_VCV_mv { get; set; }

		/// <summary>
		/// Puissance des ventilateurs locaux en régime de petite vitesse
		/// </summary>
		[RentaRo_Property(Title = "Puissance des ventilateurs locaux en régime de petite vitesse", Value = "0", Min = "0", Unit = "W")]
		[DataMember]
		public double P_VCV_pv { get; set; }

		/// <summary>
		/// Puissance des ventilateurs locaux en régime de super petite vitesse
		/// </summary>
		[RentaRo_Property(Title = "Puissance des ventilateurs locaux en régime de super petite vitesse", Value = "0", Min = "0", Unit = "W")]
		[DataMember]
		public double P_VCV_spv { get; set; }

		/// <summary>
		/// Type de régulation de la batterie de refroidissement
		/// </summary>
		[RentaRo_Property(Title = "Type de régulation de la batterie de refroidissement", Value = "0")]
		[DataMember]
		public E_Regul_Batt_Refroidissement Id_Regul_Batt { get; set; }

		/// <summary>
		/// Débit volumique de recirculation en grande vitesse
		/// </summary>
		[RentaRo_Property(Title = "Débit volumique de recirculation en grande vitesse", Value = "0", Min = "0", Unit = "m3/h")]
		[DataMember]
		public double Q_v_recirc_GV { get; set; }

		/// <summary>
		/// Débit volumique de recirculation en moyenne vitesse
		/// </summary>
		[RentaRo_Property(Title = "Débit volumique de recirculation en moyenne vitesse", Value = "0", Min = "0", Unit = "m3/h")]
		[DataMember]
		public double Q_v_recirc_MV { get; set; }

		/// <summary>
		/// Débit volumique de recirculation en petite vitesse
		/// </summary>
		[RentaRo_Property(Title = "Débit volumique de recirculation en petite vitesse", Value = "0", Min = "0", Unit = "m3/h")]
		[DataMember]
		public double Q_v_recirc_PV { get; set; }

		#endregion

		#region Fonctions start & destroy

		/// <summary>
		/// Leaves every property at its CLR default (0 for doubles and enum members), not at the
		/// Value given in RentaRo_Property; any defaulting from those attributes has to happen
		/// elsewhere.
		/// </summary>
		public RT_Data_Emetteur()
		{
		}

		/// <summary>
		/// Runs only on the finalizer thread after the object is already unreachable, so clearing
		/// these fields does not release the groups any earlier, and the auto-property relations
		/// are left as they are.
		/// </summary>
		~RT_Data_Emetteur()
		{
			m_Distribution_Groupe_Chaud = null;
			m_Distribution_Groupe_Froid = null;
		}
        #endregion

        #region Relations

        /// <summary>
        /// Neither relation carries DataMember, so DataContract serialization drops the link to the
        /// distribution group and it must be restored after loading.
        /// </summary>
        public RT_Data_Distribution_Groupe_Chaud Distribution_Groupe_Chaud { get; set; }

        public RT_Data_Distribution_Groupe_Froid Distribution_Groupe_Froid { get; set; }

        #endregion

    }//-fin de la classe RT_Data_Emetteurs

	/// <summary>
	/// Classe gérant la collection d'objets métier de type RT_Data_Emetteur 
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ProgId("RT2012.Entree.Emi.RT_Data_Emetteur_Collection")]
	public class RT_Data_Emetteur_Collection : RT_Data_Base_Collection
	{
        #region Fonctions start & destroy

        public RT_Data_Emetteur_Collection()
		{
		}

		~RT_Data_Emetteur_Collection()
		{
		}
        #endregion

		/// <summary>
		/// Hides the base indexer with a typed cast; an element of another type added through the
		/// base list throws InvalidCastException here, and an index outside 0..Count-1 throws from
		/// the underlying list.
		/// </summary>
		public new RT_Data_Emetteur this[int aIndice]
		{
			get
			{
				return (RT_Data_Emetteur)base.List[aIndice];
			}
		}

		/// <summary>
		/// Performs no null or duplicate check, so the same emitter can be stored twice and null
		/// entries are accepted.
		/// </summary>
		public void Add(RT_Data_Emetteur aEmetteur)
		{
			base.List.Add(aEmetteur);
		}
	}

}
