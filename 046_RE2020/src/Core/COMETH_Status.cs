/*
 * Shares one COMETH_Status through the static Status property so simulation code can raise status
 * messages and time-step notices that subscribers receive through two events. Declenche_Status and
 * Declenche_Timer each invoke their event only when a handler is attached.
 */
using System;

namespace RE2020.Core
{
    public class COMETH_Status
    {
        private static COMETH_Status m_Status = new COMETH_Status();

        internal static COMETH_Status Status
        {
            get { return m_Status; }
        }

        internal delegate void D_Receive_Timer(object aSender, int aTSimul, int aDureeSimul);
        internal event D_Receive_Timer ReceiveTimeStep;

        internal delegate void D_Receive_Status(object aSender, String aMessage);
        internal event D_Receive_Status ReceiveStatusMessage;

        public COMETH_Status()
        {
            // Replaces the shared instance, so Status returns whichever instance was constructed
            // last.
            m_Status = this;
        }

        private int m_Duree_Simul;

        internal void Init_Timer(int aDureeSimul)
        {
            m_Duree_Simul = aDureeSimul;
        }

        internal void Declenche_Status(string aMessage)
        {
            if (ReceiveStatusMessage != null)
            {
                ReceiveStatusMessage(this, aMessage);
            }
        }

        internal void Declenche_Timer(int aTsimul, int aDureeSimul)
        {
            if (ReceiveTimeStep != null)
            {
                ReceiveTimeStep(this, aTsimul, aDureeSimul);
            }
        }

    }
}
