/*
 * Publishes simulation progress through one shared instance: each new object replaces the static
 * Status, and raising an event with no subscriber does nothing. Init_Timer reads the total
 * duration from the scheduler and must run before Declenche_Timer, which reports the current
 * simulated time alongside that duration.
 */
using COMETH.Moteur.Cadenceur;

namespace COMETH
{
    internal class COMETH_Status
    {
        private static COMETH_Status m_Status = new COMETH_Status();
        private int m_Duree_Simul;

        public COMETH_Status()
        {
            // The latest constructed instance wins, including the one created by the static
            // initializer.
            m_Status = this;
        }

        ~COMETH_Status()
        {
            m_Duree_Simul = 0;
            // Clears the shared reference only if no newer instance has replaced it.
            if (ReferenceEquals(m_Status, this))
                m_Status = null;
        }

        internal static COMETH_Status Status 
        { 
            get 
            { 
                return m_Status; 
            } 
        }

        internal void Init_Timer()
        {
            m_Duree_Simul = COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur;

        }

        internal void Declenche_Status(string aMessage)
        {
            if (ReceiveStatusMessage != null)
                ReceiveStatusMessage(this, aMessage);
        }

        internal void Declenche_Timer()
        {
            if (ReceiveTimeStep != null)
                ReceiveTimeStep(this, COMETH_Cadenceur.get_Cadenceur().T_Simul.Valeur, m_Duree_Simul);
        }

        internal delegate void D_Receive_Status(object aSender, string aMessage);
        internal event D_Receive_Status ReceiveStatusMessage;

        internal delegate void D_Receive_Timer(object aSender, int aTSimul, int aDureeSimul);
        internal event D_Receive_Timer ReceiveTimeStep;


    }
}
