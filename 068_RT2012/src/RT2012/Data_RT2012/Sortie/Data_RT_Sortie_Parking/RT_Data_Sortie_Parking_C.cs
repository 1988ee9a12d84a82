/*
 * Holds two parking output values that start at 0; each property simply stores and returns its
 * field, and the constructor and finalizer do nothing.
 */
using RT2012.Sortie;

namespace RT2012.Data_RT2012.Sortie.Data_RT_Sortie_Parking
{
    public class RT_Data_Sortie_Parking_C : RT_Data_Sortie_Base
    {
       
        double m_O_Eec = 0;
        double m_O_Event = 0;

        public RT_Data_Sortie_Parking_C()
        {
        }

        ~RT_Data_Sortie_Parking_C()
        {
        }

        public double O_Eec { get { return m_O_Eec; } set { m_O_Eec = value; } }
        public double O_Event { get { return m_O_Event; } set { m_O_Event = value; } }
    }
}
