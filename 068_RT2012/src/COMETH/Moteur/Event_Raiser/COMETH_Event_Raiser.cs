/*
 * Relays calculation steps to subscribed handlers as events, and clears some of those
 * subscriptions on each new hour signalled by Cadenceur.OnNewHour. Handlers for the extractor and
 * entry groups are dropped every hour, so they must be attached again within each hour. The Pib,
 * hall and lighting handlers stay attached.
 */
using System;

namespace COMETH.Moteur.Event_Raiser
{
    public class COMETH_Event_Raiser : COMETH_Objet
    {
        public COMETH_Event_Raiser()
        {
            Cadenceur.OnNewHour += COMETH_Event_Raiser_OnNewHour;
        }

        void COMETH_Event_Raiser_OnNewHour(object sender, EventArgs e)
        {
            Reset_Event_Croisements();
        }

        public delegate void Calcul_PibEventHandler(COMETH_Event_Raiser sender);
        public event Calcul_PibEventHandler Calcul_PibEvent;

        public delegate void Calcul_GroupeHandler(object sender);
        public event Calcul_GroupeHandler Calcul_GroupesExtracteurs_Event;
        public event Calcul_GroupeHandler Calcul_Hall_Event;
        public event Calcul_GroupeHandler Calcul_GroupesEntrees_Event;

        public delegate void Calcul_EclHandler(object sender);
        public event Calcul_EclHandler Calcul_EclEvent;

        public void Raise_Calcul_Pib()
        {
            // This is invoked without a null check, so a handler must be attached before it is
            // called.
            Calcul_PibEvent(this);
        }

        public void Raise_Calcul_Groupe()
        {
            if (Calcul_GroupesExtracteurs_Event != null)
            {
                Calcul_GroupesExtracteurs_Event(this);
            }
            // The order is extractor groups, then the hall, then entry groups. The hall call has
            // no null check, so it needs a subscriber.
            Calcul_Hall_Event(this);
            if (Calcul_GroupesEntrees_Event != null)
            {
                Calcul_GroupesEntrees_Event(this);
            }
        }
        public void Reset_Event_Croisements()
        {
            Calcul_GroupesExtracteurs_Event = null;
            Calcul_GroupesEntrees_Event = null;
        }

        public void Raise_Eclairage_Eclairement()
        {
            if (Calcul_EclEvent != null)
            {
                Calcul_EclEvent(this);
            }
        }
    }
}
