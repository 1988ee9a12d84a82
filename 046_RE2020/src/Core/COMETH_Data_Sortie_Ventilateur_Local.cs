/*
 * Holds the local fan power per time step in one array sized to the simulation length. The
 * property has no setter, so writers fill that array in place by index.
 */
using RE2020.GARTARADecoration;

namespace RE2020.Core
{
    [RentaRo_Type(Title = "Sortie du Ventilateur Local", Unit = "sans")]
    class COMETH_Data_Sortie_Ventilateur_Local : COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Ventilateur_Local()
        {
            int dureeSimu = Cadenceur.Duree_Simul.Valeur;
            this.m_O_Phi_Vent_loc = new double[dureeSimu];
        }
        private double[] m_O_Phi_Vent_loc;
        [RentaRo_Property(Title = "Puissance du ventilateur local", Unit = "W")]
        public double[] O_Phi_Vent_loc
        {
            get { return m_O_Phi_Vent_loc; }
        }
    }
}
