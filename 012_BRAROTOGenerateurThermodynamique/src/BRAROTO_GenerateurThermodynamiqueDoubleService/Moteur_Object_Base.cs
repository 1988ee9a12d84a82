/*
 * Abstract base for engine-side objects, exposing a read-only Index and Name whose backing fields
 * only subclasses can assign.
 */
using System;

namespace BRAROTO_GenerateurThermodynamiqueDoubleService
{
  internal abstract class Moteur_Object_Base
	{
		protected int m_Id;
		protected string m_Name;

		public int Index
		{
			get
			{
				return m_Id;
			}
		}

		public string Name
		{
			get
			{
				return m_Name;
			}
		}

		public Moteur_Object_Base()
		{
		}

		~Moteur_Object_Base()
		{
		}

	}

}
