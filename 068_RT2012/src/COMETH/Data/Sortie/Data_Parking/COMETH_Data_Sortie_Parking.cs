/*
 * Holds a parking's outputs: two hourly arrays for lighting demand and fan consumption, and two
 * scalar totals, O_Eec and O_Event, that start at 0.
 */
using COMETH.Data.Sortie.Bat.Data_Batiment;

namespace COMETH.Data.Sortie.Data_Parking
{
    public class COMETH_Data_Sortie_Parking : COMETH_Data_Objet_Base
    {
        private double[] m_O_Pec_app;

        public COMETH_Data_Sortie_Parking()
        {
            // Both arrays get a fixed length of 8760 rather than Cadenceur.Duree_Simul. Any write
            // at a step of 8760 or more throws IndexOutOfRangeException.
            m_O_Pec_app = new double[8760];
            m_O_Pvent = new double[8760];
        }


        [RentaRo.RentaRo_PropertyAttribute(Title = "Puissance horaire moyenne appelée par l'éclairage", Unit = "W")]
        public double[] O_Pec_app
        {
            get { return m_O_Pec_app; }
            set { m_O_Pec_app = value; }
        }

        double m_O_Eec = 0.0;
        public double O_Eec
        {
            get { return m_O_Eec; }
            set { m_O_Eec = value; }
        }

        double m_O_Event = 0.0;
        public double O_Event
        {
            get { return m_O_Event; }
            set { m_O_Event = value; }
        }


        double[] m_O_Pvent;

        [RentaRo.RentaRo_PropertyAttribute(Title = "Consommation horaire des ventilateurs", Unit = "W")]
        public double[] O_Pvent
        {
            get { return m_O_Pvent; }
            set { m_O_Pvent = value; }
        }
    }
}
