using System;
using System.Collections.Generic;
using RE2020.Core.Engine;

namespace RE2020.Core
{
	/// <summary>
	/// Classe de données d'entrée d'une ventilation naturelle hybride
	/// </summary>
	internal class COMETH_Data_Ventilation_Naturelle_Hybride : COMETH_Data_Input_Base, NORBEMEX_Ventilation_Naturelle_Hybride
	{
		/// <summary>
		/// V_vent_reg, Theta_ext_reg and Pvent stay null until DimArrays is called. Nothing else in
		/// this class allocates them.
		/// </summary>
		protected double[] m_V_vent_reg;
		protected double[] m_Theta_ext_reg;
		protected double[,] m_Pvent;
		/// <summary>
		/// Created in the constructor, so it starts empty, not null. The setter can still assign
		/// null.
		/// </summary>
		COMETH_Data_Conduit_Ventilation_Naturelle_Hybride_Collection m_Conduit_Ventilation_Naturelle_Hybride_Collection;
		/// <summary>
		/// Four entries at construction.
		/// </summary>
		protected int[] m_H_gd;

		/// <summary>
		/// "Id du type de ventilation naturelle (VNonHyb, VNatAutoRegl, VNatHygroA, VNatHygroB, VNatVarFlux, VNatIdentique)"
		/// </summary>
		public E_Type_Ventilation_NatHyb id_type_vent { get; set; }

		/// <summary>
		/// "Débit de ventilation régulé pour chaque classe de débit"
		/// </summary>
		public double[] V_vent_reg
		{
			get { return m_V_vent_reg; }
			set { m_V_vent_reg = value; }
		}

		/// <summary>
		/// "Température extérieure régulée pour chaque classe de température"
		/// </summary>
		public double[] Theta_ext_reg
		{
			get { return m_Theta_ext_reg; }
			set { m_Theta_ext_reg = value; }
		}

		/// <summary>
		/// "Pvents en fonction de la température extérieure et du débit de ventilation"
		/// </summary>
		public double[,] Pvent
		{
			get { return m_Pvent; }
			set { m_Pvent = value; }
		}


		/// <summary>
		/// "Pvent pour le débit maximum du système de VNat + Mécanique (occupation ou pointe)"
		/// </summary>
		public double Pvent_pointe { get; set; }

		public COMETH_Data_Conduit_Ventilation_Naturelle_Hybride_Collection Conduit_Ventilation_Naturelle_Hybride_Collection
		{
			get { return m_Conduit_Ventilation_Naturelle_Hybride_Collection; }
			set { m_Conduit_Ventilation_Naturelle_Hybride_Collection = value; }
		}

		/// <summary>
		/// Builds a new list on every read, so later changes to the collection are not seen by an
		/// enumerator already returned. If the collection was set to null, this returns null
		/// instead of an empty enumerator.
		/// </summary>
		public IEnumerator<NORBEMEX_Conduit_Ventilation_Naturelle_Hybride> IConduit_iterator
		{
			get
			{
				List<NORBEMEX_Conduit_Ventilation_Naturelle_Hybride> _List = new List<NORBEMEX_Conduit_Ventilation_Naturelle_Hybride>();
				if (m_Conduit_Ventilation_Naturelle_Hybride_Collection == null)
					return null;

				for (int Index = 0; Index < m_Conduit_Ventilation_Naturelle_Hybride_Collection.Count; Index++)
				{
					// The conduit class implements the interface, so this cast yields null only
					// for a null element.
					_List.Add(m_Conduit_Ventilation_Naturelle_Hybride_Collection[Index]);
				}
				return _List.GetEnumerator();
			}

		}

		/// <summary>
		/// "Température extérieure de ventilation en %"
		/// </summary>
		public double Theta_hyb { get; set; }

		/// <summary>
		/// "Débit de ventilation de la climatisation réversible en %"
		/// </summary>
		public double V_vent_hyb { get; set; }

		public int[] H_gd
		{
			get { return m_H_gd; }
			set { m_H_gd = value; }
		}

		/// <summary>
		/// The conduit collection is created empty. H_gd gets four entries. The regulation arrays
		/// wait for DimArrays.
		/// </summary>
		public COMETH_Data_Ventilation_Naturelle_Hybride()
		{
			m_Conduit_Ventilation_Naturelle_Hybride_Collection = new COMETH_Data_Conduit_Ventilation_Naturelle_Hybride_Collection();
			m_Name = "ventilation_naturelle_hybride";
			m_H_gd = new int[4];
		}

		/// <summary>
		/// "Dimensionnement des tableaux à deux dimensions"
		/// </summary>
		public void DimArrays(int aVVentDim, int aThetaDim)
		{
			// Pvent[i, j] belongs to V_vent_reg[i] and Theta_ext_reg[j]. For example, DimArrays(3,
			// 4) gives 3 flow classes, 4 temperature classes and a 3×4 table. Each call allocates
			// new zero-filled arrays and drops the previous ones.
			m_V_vent_reg = new double[aVVentDim];
			m_Theta_ext_reg = new double[aThetaDim];
			m_Pvent = new double[aVVentDim, aThetaDim];
		}
	}
}
