/*
 * Output record holding two doubles, O_Eec and O_Event, each kept in a backing field that starts
 * at 0.0, so a value that was never set reads as zero.
 */
namespace RE2020.Data_RE2020.Sortie.Data_RT_Sortie_Parking
{
    public class RT_Data_Sortie_Parking_C : RT_Data_Sortie_Base
    {
        private double m_O_Eec = 0.0;
        private double m_O_Event = 0.0;

        public RT_Data_Sortie_Parking_C()
        {
        }
        ~RT_Data_Sortie_Parking_C()
        {
        }

        public double O_Eec
        {
            get { return m_O_Eec; }
            set { m_O_Eec = value; }
        }

        public double O_Event
        {
            get { return m_O_Event; }
            set { m_O_Event = value; }
        }
    }
}
