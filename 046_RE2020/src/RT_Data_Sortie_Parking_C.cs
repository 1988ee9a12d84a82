/*
 * An output block with two doubles, O_Eec and O_Event, each a property over its own private field
 * and 0 until set; the constructor and finalizer do nothing.
 */
namespace RE2020
{
	public class RT_Data_Sortie_Parking_C : RT_Data_Sortie_Base
	{

		#region Propriétés 
		public double O_Eec
		{
			get
			{
				return this.m_O_Eec;
			}
			set
			{
				this.m_O_Eec = value;
			}
		}
		public double O_Event
		{
			get
			{
				return this.m_O_Event;
			}
			set
			{
				this.m_O_Event = value;
			}
		}
		#endregion

		#region Variables privees 
		private double m_O_Eec;
		private double m_O_Event;
		#endregion

		#region Constructeur(s) / Destructeur
		public RT_Data_Sortie_Parking_C()
		{

		}


		~RT_Data_Sortie_Parking_C()
		{

		}
		#endregion
	}
}
