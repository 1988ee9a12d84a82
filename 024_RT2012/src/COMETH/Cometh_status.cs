namespace COMETH
{
    /// <summary>
    /// class permettant le lancement d'un status afin d'avoir un suivi du chemin critique appliqué au RT plus tard
    /// </summary>
    public class COMETH_Status
    {
        /// <summary>
        /// delegate de réception du status
        /// </summary>
        /// <param name="aSender">qui a lancé le status</param>
        /// <param name="aMessage">Add messsage</param>
        internal delegate void D_Receive_Status(object aSender, string aMessage);
        /// <summary>
        /// Déclenchement du pas de temps
        /// </summary>
        /// <param name="aSender">qui a lancé le status</param>
        /// <param name="aTSimul">pas de simulation</param>
        /// <param name="aDureeSimul">durée de simulation en nb pas de temps</param>
        internal delegate void D_Receive_Timer(object aSender, int aTSimul, int aDureeSimul);

        /// <summary>
        /// Déclenchement du pas de temps
        /// </summary>
        internal event D_Receive_Timer ReceiveTimeStep;
        /// <summary>
        /// reception d'un status
        /// </summary>
        internal event D_Receive_Status ReceiveStatusMessage;

        /// <summary>
        /// Holds whichever instance was constructed last, because every constructor overwrites it,
        /// so Status returns the most recent COMETH_Status and not necessarily the first one.
        /// </summary>
        static COMETH_Status m_Status = new COMETH_Status();
        /// <summary>
        /// Durée de la simulation en pas de temps
        /// </summary>
        int m_Duree_Simul = 0;
        /// <summary>
        /// constructeur
        /// </summary>
        public COMETH_Status()
        {
            // Registers this instance as the shared one; subscribers attached to an earlier
            // instance stop receiving events raised through Status.
            m_Status = this;
        }

        /// <summary>
        /// Chargement du Status
        /// </summary>
        internal static COMETH_Status Status
        {
            get { return m_Status; }
        }


        /// <summary>
        /// Init du timer
        /// </summary>
        /// <param name="aDureeSimul">Durée de la simulation en pas de temps</param>
        internal void Init_Timer(int aDureeSimul)
        {
            // Only stores the duration; Declenche_Timer forwards its own aDureeSimul argument and
            // never reads this value.
            m_Duree_Simul = aDureeSimul;
        }

        /// <summary>
        /// Déclenchement d'un Status sous forme de message
        /// </summary>
        /// <param name="aMessage">Message</param>
        internal void Declenche_Status(string aMessage)
        {
            // The null check avoids a NullReferenceException when nobody has subscribed; with no
            // subscriber the message is silently dropped.
            if (ReceiveStatusMessage != null) ReceiveStatusMessage(this, aMessage);
        }

        /// <summary>
        /// Déclenchement d'un pas de temps
        /// </summary>
        /// <param name="aTsimul">Pas de temps en cours</param>
        /// <param name="aDureeSimul">durée de la simulation en pas de temps</param>
        internal void Declenche_Timer(int aTsimul, int aDureeSimul)
        {
            // Raised once per call with the caller's step and total, for example 12 of 8760;
            // nothing here checks that aTsimul is within aDureeSimul.
            if (ReceiveTimeStep != null) ReceiveTimeStep(this, aTsimul, aDureeSimul);
        }
    }
}
