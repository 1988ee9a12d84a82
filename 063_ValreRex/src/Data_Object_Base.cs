/*
 * Abstract base giving data objects a settable integer index and a name; the name carries a
 * RentaRo_Property attribute with a title.
 */
using System;
using RentaRo;

namespace ValreRex
{
	public abstract class Data_Object_Base
	{
		#region Propri閠閟

		/// <summary>
		/// Index dans la liste
		/// </summary>
		protected int m_Id;
		public int Index
		{
			get { return m_Id; }
			// No range check is made, so any int, including a negative one, is stored.
			set { m_Id = value; }
		}

		/// <summary>
		/// Nom
		/// </summary>
		protected string m_Name;
		[RentaRo_Property(Title = "Nom de l'objet")]
		public string Name
		{
			get { return m_Name; }
			set { m_Name = value; }
		}

		#endregion

		#region Constructeur

		public Data_Object_Base() { }
		~Data_Object_Base() { }

		#endregion
	}
}
