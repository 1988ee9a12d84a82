using System;

namespace ValreRex
{
	/// <summary>
	/// Engine-side base: Index and Name are read-only outside, so only derived classes set m_Id and
	/// m_Name.
	/// </summary>
	internal abstract class Moteur_Object_Base
	{
		#region Propri閠閟

		/// <summary>
		/// Index dans la liste
		/// </summary>
		protected int m_Id;
		public int Index
		{
			get { return m_Id; }
		}

		/// <summary>
		/// Nom
		/// </summary>
		protected string m_Name;
		public string Name
		{
			get { return m_Name; }
		}

		#endregion

		#region Constructeur

		public Moteur_Object_Base() { }
		~Moteur_Object_Base() { }

		#endregion
	}
}
