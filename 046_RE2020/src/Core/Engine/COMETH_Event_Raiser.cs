/*
 * Holds the calculation events and raises them in order: Raise_Calcul_Groupe calls extractor
 * groups, then the hall, then entry groups. Each new simulation hour drops the extractor and entry
 * subscriptions, so these must be attached again every hour. The Pib, hall and lighting
 * subscriptions persist.
 */
using System;

namespace RE2020.Core.Engine
{
    #region *** Event ***

    //Système d'evenement pour le déclenchement des calculs selon les ordres d'éxecutions des mdt

    internal class COMETH_Event_Raiser : COMETH_Objet
    {
        # region *** Méthodes évènementielles ***

        //Déclaration des (Evenement/Handler/Raiser) des calculs SHON, PIB et Groupe
        public event Calcul_PibEventHandler Calcul_PibEvent;

        public delegate void Calcul_PibEventHandler(COMETH_Event_Raiser sender);

        /// <summary>
        /// Invokes without a null check, so a handler must be attached before calling.
        /// </summary>
        public void Raise_Calcul_Pib()
        {
            Calcul_PibEvent(this);
        }

        public event Calcul_GroupeHandler Calcul_GroupesExtracteurs_Event;

        public event Calcul_GroupeHandler Calcul_Hall_Event;

        public event Calcul_GroupeHandler Calcul_GroupesEntrees_Event;

        public delegate void Calcul_GroupeHandler(object sender);

        public void Raise_Calcul_Groupe()
        {
            if (Calcul_GroupesExtracteurs_Event != null)
            {
                Calcul_GroupesExtracteurs_Event(this);
            }

            // Invoked without a null check, unlike the optional group events around it, so a hall
            // handler must be attached.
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

        public event Calcul_EclHandler Calcul_EclEvent;

        public delegate void Calcul_EclHandler(object sender);

        public void Raise_Eclairage_Eclairement()
        {
            if (Calcul_EclEvent != null)
            {
                Calcul_EclEvent(this);
            }
        }

        #endregion

        #region *** Constructeurs ***

        public COMETH_Event_Raiser()
            : base()
        {
            // Subscribes to Cadenceur.OnNewHour; nothing in this class detaches it.
            Cadenceur.OnNewHour += COMETH_Event_Raiser_OnNewHour;
        }

        void COMETH_Event_Raiser_OnNewHour(object sender, EventArgs e)
        {
            Reset_Event_Croisements();
        }
        #endregion
    }

    #endregion //Event
}
